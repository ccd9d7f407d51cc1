' Converts an organization read-only dataset between its client form, which holds ClientList
' collections, and its service form in BusinessObjects, which holds arrays. Each direction builds
' a new dataset and passes the current list and the deleted list to the translator service as
' whole arrays. OrganizationReadOnlyTranslator maps the same element pair. The two lists are
' translated separately, so a record keeps its place in the current or deleted list in both
' directions.
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.OrganizationController.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration

Namespace EntityTranslators
    Public Class OrganizationReadOnlyDatasetTranslator
        Inherits EntityMapperTranslator(Of cOrganizationReadOnlyDatasetEntity, BusinessObjects.OrganizationReadOnlyDatasetEntity)

        Public Sub New()

        End Sub

        ''' <summary>
        ''' _sessionId is the backing field VB generates for the auto-implemented SessionID
        ''' property, and VB names are case-insensitive, so this constructor sets SessionID.
        ''' </summary>
        Public Sub New(ByVal sessionId As Guid)
            _sessionId = sessionId
        End Sub

        Public Overridable Property SessionID As Guid

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cOrganizationReadOnlyDatasetEntity) As BusinessObjects.OrganizationReadOnlyDatasetEntity

            Dim Translated As New BusinessObjects.OrganizationReadOnlyDatasetEntity()
            With Translated
                ' The outgoing dataset gets Nothing as its SessionID, so this translator's
                ' SessionID is not carried onto it.
                .SessionID = Nothing
                ' ToArray is called on both client lists, so each list must exist, even if it is
                ' empty, or translation fails here.
                .OrganizationReadOnlyList = service.Translate(Of BusinessObjects.OrganizationReadOnly())(value.cOrganizationReadOnlyList.ToArray())
                .OrganizationReadOnlyDeletedList = service.Translate(Of BusinessObjects.OrganizationReadOnly())(value.cOrganizationReadOnlyDeletedList.ToArray())
            End With

            Return Translated

        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As BusinessObjects.OrganizationReadOnlyDatasetEntity) As cOrganizationReadOnlyDatasetEntity

            Dim Translated As New cOrganizationReadOnlyDatasetEntity()

            ' A new ClientList is built from each translated array, so both slots of the client
            ' dataset get the same collection type.
            Dim OrganizationReadOnlyList As cOrganizationReadOnly() = service.Translate(Of cOrganizationReadOnly())(value.OrganizationReadOnlyList)
            Translated.cOrganizationReadOnlyList = New ClientList(Of cOrganizationReadOnly)(OrganizationReadOnlyList)

            Dim OrganizationReadOnlyDeletedList As cOrganizationReadOnly() = service.Translate(Of cOrganizationReadOnly())(value.OrganizationReadOnlyDeletedList)
            Translated.cOrganizationReadOnlyDeletedList = New ClientList(Of cOrganizationReadOnly)(OrganizationReadOnlyDeletedList)

            Return Translated

        End Function
    End Class
End Namespace
