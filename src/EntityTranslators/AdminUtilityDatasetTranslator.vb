Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Library.Extensions
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.ZipCodeLookUpController.Interface.BusinessEntities

Namespace EntityTranslators
''' <summary>
''' Maps the state lookup dataset between the client entity and the service entity. Current and
''' deleted states are carried in separate lists in both directions.
''' </summary>
Public Class AdminUtilityDatasetTranslator
    Inherits EntityMapperTranslator(Of cAdminUtilityDatasetEntity, AdminUtilityDatasetEntity)

    Public Sub New()
    End Sub

    Public Sub New(ByVal sessionId As Guid)
        Me.SessionID = sessionId
    End Sub

    Public Overridable Property SessionID As Guid

    ''' <summary>
    ''' Translates the business entity into a new instance of the service data transfer object.
    ''' </summary>
    ''' <param name="service">The service to use for translating the value.</param>
    ''' <param name="value">The business entity instance to translate.</param>
    ''' <returns>T2.</returns>
    Protected Overrides Function BusinessToService(service As IEntityTranslatorService, value As cAdminUtilityDatasetEntity) As AdminUtilityDatasetEntity
        ' Each list is translated element by element through the supplied service. Deleted states
        ' travel in their own list rather than being flagged inside the current one.
        Return New AdminUtilityDatasetEntity() _
        With {.SessionID = Nothing, _
        .StateReadOnlyList = service.Translate(Of StateReadOnly())(value.cStateReadOnlyList.ToArray), _
        .StateReadOnlyDeletedList = service.Translate(Of StateReadOnly())(value.cStateReadOnlyDeletedList.ToArray)}
    End Function

    ''' <summary>
    ''' Transforms the service type into the business entity type.
    ''' </summary>
    ''' <param name="service">The service to use for translating the value.</param>
    ''' <param name="value">The service type instance to translate.</param>
    ''' <returns>T1.</returns>
    Protected Overrides Function ServiceToBusiness(service As IEntityTranslatorService, value As AdminUtilityDatasetEntity) As cAdminUtilityDatasetEntity
        Dim result As New cAdminUtilityDatasetEntity

        'Child Collection: StateReadOnly (StateReadOnlySvcColl)
        Dim childCollStateReadOnlySvcColl As cStateReadOnly() = service.Translate(Of cStateReadOnly())(value.StateReadOnlyList)
        ' Both lists are rebuilt as ClientList instances, keeping current and deleted states apart
        ' as in the service entity.
        result.cStateReadOnlyList = New ClientList(Of cStateReadOnly)(childCollStateReadOnlySvcColl)

        'Child Collection: StateReadOnlyDeleted (StateReadOnlySvcColl)
        Dim childCollStateReadOnlyDeletedSvcColl As cStateReadOnly() = service.Translate(Of cStateReadOnly())(value.StateReadOnlyDeletedList)
        result.cStateReadOnlyDeletedList = New ClientList(Of cStateReadOnly)(childCollStateReadOnlyDeletedSvcColl)

        Return result
    End Function

End Class
End Namespace
