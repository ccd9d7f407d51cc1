Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.BFPCController.Interface.BusinessEntities

    <Serializable()> _
    Public Class cBFPCDocumentationDatasetEntity
        Public Property cBFPCDocTypeList As Object
    End Class

    <Serializable()> _
    Public Class cBFPCReadOnlyDatasetEntity
        Public Property cBFPCReadonlyList As Object
    End Class

End Namespace
