Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.BFPCController.Interface.BusinessEntities
    ''' <summary>
    ''' Marked serializable so BinaryFormatter can write instances, as the cache manager does with
    ''' the items it stores; the attribute is not inherited, so each class here carries its own.
    ''' </summary>
    <Serializable()> _
    Public Class cBFPCReadonly
        Inherits cWICBusinessObject

        Public Property ID As Guid
        Public Property Name As String
    End Class

    <Serializable()> _
    Public Class cBFPCReadOnlyDatasetEntity
        ''' <summary>
        ''' Both lists are created with each instance, so neither is Nothing unless a caller assigns
        ''' it.
        ''' </summary>
        Public Property cBFPCReadonlyList As New ClientList(Of cBFPCReadonly)
        Public Property cBFPCReadonlyDeletedList As New ClientList(Of cBFPCReadonly)
    End Class

    <Serializable()> _
    Public Class cBFPCDocType
        Inherits cWICBusinessObject

        Public Property ID As Guid
        Public Property Description As String
    End Class

    <Serializable()> _
    Public Class cBFPCDocumentationDatasetEntity
        Public Property cBFPCDocTypeList As New ClientList(Of cBFPCDocType)
        Public Property cBFPCDocTypeDeletedList As New ClientList(Of cBFPCDocType)
    End Class

End Namespace
