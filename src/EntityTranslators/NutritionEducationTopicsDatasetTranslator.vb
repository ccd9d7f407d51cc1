' Converts the nutrition education topics dataset, which holds no scalar data of its own, only
' four collections: current and deleted topics, and current and deleted pamphlet items. Both
' directions delegate every collection to the IEntityTranslatorService. Because topics contain
' pamphlets, sub-topics and counseling points, one call here converts the whole topic tree along
' with the flat pamphlet item lists. No OriginalValues are recorded for the dataset itself. The
' session identifier held by the translator is not copied into either result.
Imports TALMEBEX.NutritionController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.Attributes
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.Services.Base.BusinessObjects
Namespace EntityTranslators
    ''' <summary>
    ''' Translates a cNutritionEducationTopicsDatasetEntity into and from a NutritionEducationTopicsDatasetEntity
    ''' </summary>
    Public Class NutritionEducationTopicsDatasetTranslator
        Inherits EntityMapperTranslator(Of cNutritionEducationTopicsDatasetEntity, NutritionEducationTopicsDatasetEntity)

        ''' <summary>
        ''' This value is set through the second constructor or the SessionID property.
        ''' </summary>
        Private _sessionId As Guid
        Public Sub New()

        End Sub

        Public Sub New(ByVal sessionId As Guid)
            Me._sessionId = sessionId

        End Sub

        Public Overridable Property SessionID() As Guid
            Get
                Return _sessionId
            End Get
            Set(ByVal value As Guid)
                _sessionId = value
            End Set
        End Property

        ''' <summary>
        ''' Translates from cNutritionEducationTopicsDatasetEntity to NutritionEducationTopicsDatasetEntity
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cNutritionEducationTopicsDatasetEntity) As NutritionEducationTopicsDatasetEntity
            Dim dtoNutritionEducationTopicsDatasetEntity As New NutritionEducationTopicsDatasetEntity
            With dtoNutritionEducationTopicsDatasetEntity
                ' The outgoing SessionID is set to Nothing; it is taken neither from the business
                ' object nor from this translator's _sessionId.
                .SessionID = Nothing
                ' ToArray is called on all four business-side lists, so none may be Nothing.
                ' Topics carry their own nested lists, which must meet the same condition further
                ' down.
                .NutritionEducationTopicReadOnlyList = service.Translate(Of NutritionEducationTopicReadOnly())(value.cNutritionEducationTopicReadOnlyList.ToArray)
                .NutritionEducationTopicReadOnlyDeletedList = service.Translate(Of NutritionEducationTopicReadOnly())(value.cNutritionEducationTopicReadOnlyDeletedList.ToArray)
                ' The pamphlet items here are a list at the dataset level, translated separately
                ' from the pamphlets nested inside each topic.
                .PamphletItemsReadOnlyList = service.Translate(Of PamphletItemsReadOnly())(value.cPamphletItemsReadOnlyList.ToArray)
                .PamphletItemsReadOnlyDeletedList = service.Translate(Of PamphletItemsReadOnly())(value.cPamphletItemsReadOnlyDeletedList.ToArray)
            End With
            Return dtoNutritionEducationTopicsDatasetEntity
        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As NutritionEducationTopicsDatasetEntity) As cNutritionEducationTopicsDatasetEntity
            ' The incoming SessionID is not read. The returned dataset gets no change flags, and
            ' it has no OriginalValues entries, because each element records its own.
            Dim cNutritionEducationTopicsDatasetEntity As New cNutritionEducationTopicsDatasetEntity
            Dim oNutritionEducationTopicReadOnlys() As cNutritionEducationTopicReadOnly
            Dim oNutritionEducationTopicReadOnlysDeleted() As cNutritionEducationTopicReadOnly
            Dim oPamphletItemsReadOnlys() As cPamphletItemsReadOnly
            Dim oPamphletItemsReadOnlysDeleted() As cPamphletItemsReadOnly


            'Note: Add an entry for *each* property in the source object.

            oNutritionEducationTopicReadOnlys = service.Translate(Of cNutritionEducationTopicReadOnly())(value.NutritionEducationTopicReadOnlyList)
            ' The service returns a business-type array, which is wrapped in a new ClientList that
            ' replaces any list the constructor created. Order is topics, then pamphlet items,
            ' with the current list before the deleted one each time.
            cNutritionEducationTopicsDatasetEntity.cNutritionEducationTopicReadOnlyList = New ClientList(Of cNutritionEducationTopicReadOnly)(oNutritionEducationTopicReadOnlys)
            oNutritionEducationTopicReadOnlysDeleted = service.Translate(Of cNutritionEducationTopicReadOnly())(value.NutritionEducationTopicReadOnlyDeletedList)
            cNutritionEducationTopicsDatasetEntity.cNutritionEducationTopicReadOnlyDeletedList = New ClientList(Of cNutritionEducationTopicReadOnly)(oNutritionEducationTopicReadOnlysDeleted)
            ' Pamphlet items are flat records with no nested lists, so their conversion stops at
            ' one level.
            oPamphletItemsReadOnlys = service.Translate(Of cPamphletItemsReadOnly())(value.PamphletItemsReadOnlyList)
            cNutritionEducationTopicsDatasetEntity.cPamphletItemsReadOnlyList = New ClientList(Of cPamphletItemsReadOnly)(oPamphletItemsReadOnlys)
            oPamphletItemsReadOnlysDeleted = service.Translate(Of cPamphletItemsReadOnly())(value.PamphletItemsReadOnlyDeletedList)
            cNutritionEducationTopicsDatasetEntity.cPamphletItemsReadOnlyDeletedList = New ClientList(Of cPamphletItemsReadOnly)(oPamphletItemsReadOnlysDeleted)

            Return cNutritionEducationTopicsDatasetEntity
        End Function

    End Class
End Namespace
