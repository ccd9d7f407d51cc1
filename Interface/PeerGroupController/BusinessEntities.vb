Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.PeerGroupController.Interface.BusinessEntities

    ''' <summary>
    ''' Holds peer group records with audit stamps, and a Serializable entity that pairs a current
    ''' list with a deleted list, both created with New. ModifiedDate and ModifiedUserName are
    ''' strings beside the Date-typed ModifyDt, so they hold whatever text is assigned to them.
    ''' </summary>
    <Serializable()> _
    Public Class cPeerGroup
        Inherits cWICBusinessObject

        Public Property DisplayPGNumber As String
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property LocalInsertDt As Date
        Public Property LocalModifiedDt As Date
        Public Property ModifiedDate As String
        Public Property ModifiedUserName As String
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        ''' <summary>
        ''' An Integer kept apart from the string DisplayPGNumber; nothing in the class keeps the
        ''' two in step.
        ''' </summary>
        Public Property PeerGroupNumber As Integer
        Public Property Status As String
    End Class

    <Serializable()> _
    Public Class cPeerGroupReadOnlyDatasetEntity
        Public Property cPeerGroupDeletedList As New ClientList(Of cPeerGroup)
        Public Property cPeerGroupList As New ClientList(Of cPeerGroup)
    End Class

End Namespace
