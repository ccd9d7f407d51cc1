Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.NutritionClassTitlesController.Interface.BusinessEntities

    <Serializable()> _
    Public Class cNutritionEdClass
        Inherits cWICBusinessObject

        ''' <summary>
        ''' DisplaySeqNr is only a stored Integer. ClientList keeps items in the order they were
        ''' added, and nothing here sorts by this value.
        ''' </summary>
        Public Property DisplaySeqNr As Integer
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property LA_ID As Guid
        Public Property LocalInsertDt As Date
        Public Property LocalModifiedDt As Date
        Public Property ModifiedDate As String
        Public Property ModifiedUserName As String
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property Name As String
        Public Property Status As String
    End Class

    <Serializable()> _
    Public Class cNutritionEducationTitlesDatasetEntity
        ''' <summary>
        ''' Both lists exist from construction. Through TranslationResultValid they feed the service
        ''' array properties NutritionEdClassDeletedList and NutritionEdClassList, and each element
        ''' needs a registered translator.
        ''' </summary>
        Public Property cNutritionEdClassDeletedList As New ClientList(Of cNutritionEdClass)
        Public Property cNutritionEdClassList As New ClientList(Of cNutritionEdClass)
    End Class

End Namespace
