Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.EBTMessageTypeController.Interface.BusinessEntities

    <Serializable()> _
    Public Class cEBTMessageTypeCode
        Inherits cWICBusinessObject

        ''' <summary>
        ''' DisplaySeqNr is an Integer that defaults to 0; the class does not sort by it, so
        ''' ordering is left to whoever fills or reads the list.
        ''' </summary>
        Public Property DisplaySeqNr As Integer
        Public Property EBTMessageTypeCd As String
        Public Property EBTMessageTypeDc As String
        Public Property ID As Guid
        ''' <summary>
        ''' MessageQueryIn and MessageResendIn are independent Booleans, and both may be True at
        ''' once.
        ''' </summary>
        Public Property MessageQueryIn As Boolean
        Public Property MessageResendIn As Boolean
        Public Property Status As String
    End Class

    <Serializable()> _
    Public Class cEBTMessageTypeReadOnlyDatasetEntity
        Public Property cEBTMessageTypeCodeDeletedList As New ClientList(Of cEBTMessageTypeCode)
        Public Property cEBTMessageTypeCodeList As New ClientList(Of cEBTMessageTypeCode)
        Public Property cServiceMessages As New ClientList(Of String)
    End Class

End Namespace
