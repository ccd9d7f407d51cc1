' Converts the nutrition education titles dataset, which is made of an active class list and a
' deleted class list, between its business and service forms. Each list is passed to the
' translator service as an array for item conversion, and the deleted list travels in its own
' property both ways. On the way out, the service entity is stamped with this translator's
' SessionID, so that value should be set through the constructor or the property before
' translating.
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.NutritionClassTitlesController.Interface.BusinessEntities

Namespace EntityTranslators
    Public Class NutritionEducationTitlesDatasetTranslator
        Inherits EntityMapperTranslator(Of cNutritionEducationTitlesDatasetEntity, NutritionEducationTitlesDatasetEntity)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Seeds the SessionID that BusinessToService copies onto outbound datasets.
        ''' </summary>
        Public Sub New(ByVal sessionId As Guid)
            Me._sessionId = sessionId
        End Sub

        Private _sessionId As Guid
        Public Overridable Property SessionID() As Guid
            Get
                Return Me._sessionId
            End Get
            Set(ByVal value As Guid)
                Me._sessionId = value
            End Set
        End Property

        Protected Overrides Function BusinessToService(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As TALMEBEX.NutritionClassTitlesController.Interface.BusinessEntities.cNutritionEducationTitlesDatasetEntity) As TALMEBEX.Services.SystemAdministration.BusinessObjects.NutritionEducationTitlesDatasetEntity
            ' Both lists must be non-Nothing because ToArray is called on each; an empty list
            ' yields an empty array.
            Return New NutritionEducationTitlesDatasetEntity With {.SessionID = Me.SessionID, _
                                                                    .NutritionEdClassList = service.Translate(Of NutritionEdClass())(value.cNutritionEdClassList.ToArray), _
                                                                    .NutritionEdClassDeletedList = service.Translate(Of NutritionEdClass())(value.cNutritionEdClassDeletedList.ToArray)}
        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As TALMEBEX.Services.SystemAdministration.BusinessObjects.NutritionEducationTitlesDatasetEntity) As TALMEBEX.NutritionClassTitlesController.Interface.BusinessEntities.cNutritionEducationTitlesDatasetEntity

            Dim cNutritionEducationTitlesDatasetEntity As New cNutritionEducationTitlesDatasetEntity
            ' The service returns an array, which is wrapped in a ClientList so the business
            ' entity gets the list type it holds.
            Dim cNutritionEdClassList As cNutritionEdClass() = service.Translate(Of cNutritionEdClass())(value.NutritionEdClassList)
            cNutritionEducationTitlesDatasetEntity.cNutritionEdClassList = New Infrastructure.Interface.BusinessEntities.ClientList(Of cNutritionEdClass)(cNutritionEdClassList)

            '******* ADDED CODE FOR NUTRITION EDUCATION CLASS TITLE ******
            Dim cNutritionEdClassDeletedList As cNutritionEdClass() = service.Translate(Of cNutritionEdClass())(value.NutritionEdClassDeletedList)
            ' Deleted classes get the same treatment but their own ClientList, so they stay apart
            ' from the active classes.
            cNutritionEducationTitlesDatasetEntity.cNutritionEdClassDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of cNutritionEdClass)(cNutritionEdClassDeletedList)
            '****** END OF CODE *****
           
            Return cNutritionEducationTitlesDatasetEntity
        End Function
    End Class
End Namespace
