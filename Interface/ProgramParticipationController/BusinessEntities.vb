Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.ProgramParticipationController.Interface.BusinessEntities

    ''' <summary>
    ''' Holds program types in a Serializable entity as a current list and a deleted list, both
    ''' created with New so that neither starts as Nothing. Each cProgramType is only a bag of
    ''' values: DisplaySeqNr imposes no order by itself, so callers that want display order have to
    ''' sort on it.
    ''' </summary>
    <Serializable()> _
    Public Class cProgramParticipationDatasetEntity
        Public Property cProgramTypeDeletedList As New ClientList(Of cProgramType)
        Public Property cProgramTypeList As New ClientList(Of cProgramType)
    End Class

    <Serializable()> _
    Public Class cProgramType
        Inherits cWICBusinessObject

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
        Public Property NutritionIn As Boolean
        Public Property Status As String
    End Class

End Namespace
