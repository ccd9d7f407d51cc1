Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.RiskController.Interface.BusinessEntities

    ''' <summary>
    ''' Holds participant risk codes: each cParticipantRiskCode owns its priority rows in a current
    ''' list and a deleted list, and cRiskDatasetEntity holds the codes the same way. All of them
    ''' are Serializable, with lists created by New. A priority row carries insert stamps and a
    ''' Status but no modify stamps, so nothing here records who changed it or when.
    ''' </summary>
    <Serializable()> _
    Public Class cParticipantRiskCode
        Inherits cWICBusinessObject

        Public Property CanEditIn As Boolean
        Public Property DisplaySeqNr As Integer
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property LocalInsertDt As Date
        Public Property LocalModifiedDt As Date
        Public Property ModifiedDate As String
        Public Property ModifiedUserName As String
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property Name As String
        Public Property ParticipantRiskCd As String
        Public Property Status As String
        Public Property cParticipantRiskCodePriorityDeletedList As New ClientList(Of cParticipantRiskCodePriority)
        Public Property cParticipantRiskCodePriorityList As New ClientList(Of cParticipantRiskCodePriority)
    End Class

    <Serializable()> _
    Public Class cParticipantRiskCodePriority
        Inherits cWICBusinessObject

        Public Property HighRiskIn As Boolean
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property LocalInsertDt As Date
        Public Property ParticipantTypeCd As String
        Public Property PRC_ID As Guid
        ''' <summary>
        ''' A plain Integer with no range enforced here; the class ranks nothing by it on its own.
        ''' </summary>
        Public Property RiskPrtyNr As Integer
        Public Property Status As String
    End Class

    <Serializable()> _
    Public Class cRiskDatasetEntity
        Public Property cParticipantRiskCodeDeletedList As New ClientList(Of cParticipantRiskCode)
        Public Property cParticipantRiskCodeList As New ClientList(Of cParticipantRiskCode)
    End Class

End Namespace
