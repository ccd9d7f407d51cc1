Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.HotCardReasonsController.Interface.BusinessEntities

    <Serializable()> _
    Public Class cHotCardReasonDatasetEntity
        ''' <summary>
        ''' Both lists are created with the entity, so they start empty, never Nothing.
        ''' </summary>
        Public Property cHotCardReasonReadOnlyDeletedList As New ClientList(Of cHotCardReasonReadOnly)
        Public Property cHotCardReasonReadOnlyList As New ClientList(Of cHotCardReasonReadOnly)
    End Class

    <Serializable()> _
    Public Class cHotCardReasonReadOnly
        Inherits cWICBusinessObject

        ''' <summary>
        ''' String codes match in ClientList.FindFirstInTheList through Object.Equals, which is
        ''' ordinal and case-sensitive, so a criterion of "a" does not find "A".
        ''' </summary>
        Public Property HotCardReasonCd As String
        Public Property ID As Guid
        Public Property Name As String
        Public Property PermanentIn As Boolean
        Public Property Status As String
    End Class

End Namespace
