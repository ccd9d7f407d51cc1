' Converts the farmers-market growing season read-only dataset between its business form, with
' ClientList collections, and its service form, with arrays. Each direction creates a new target
' and passes the current and deleted season lists to the supplied translator service for element
' conversion, keeping the two lists separate. Service messages are copied only from the service
' side into cServiceMessages. The business-to-service path sets SessionID to Guid.Empty and
' carries no messages.
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.FarmersMarketController.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects

Namespace EntityTranslators

    Public Class FMGrowingSeasonReadonlyDatasetTranslator
        Inherits EntityMapperTranslator(Of cFMGrowingSeasonReadonlyDatasetEntity, FMGrowingSeasonReadonlyDatasetEntity)

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Only assigns the SessionID backing field; the implicit base constructor call still
        ''' happens.
        ''' </summary>
        Public Sub New(ByVal sessionId As Guid)
            _SessionID = sessionId
        End Sub

        Public Overridable Property SessionID() As Guid

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cFMGrowingSeasonReadonlyDatasetEntity) As FMGrowingSeasonReadonlyDatasetEntity

            ' Each list is turned into an array with ToArray and translated on its own, so seasons
            ' from the deleted list stay in the deleted array of the service entity.
            Dim FMGrowingSeasonReadonlyDatasetServiceEntity As New FMGrowingSeasonReadonlyDatasetEntity With
                                                            {
                                                             .SessionID = Guid.Empty, 'not applicable on current entity object
                                                             .FMGrowingSeasonReadonlyList = service.Translate(Of FMGrowingSeasonReadonly())(value.cFMGrowingSeasonReadonlyList.ToArray),
                                                             .FMGrowingSeasonReadonlyDeletedList = service.Translate(Of FMGrowingSeasonReadonly())(value.cFMGrowingSeasonReadonlyDeletedList.ToArray)
                                                            }
            Return FMGrowingSeasonReadonlyDatasetServiceEntity

        End Function


        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As FMGrowingSeasonReadonlyDatasetEntity) As cFMGrowingSeasonReadonlyDatasetEntity

            ' The message list is copied into a new ClientList before the season lists are added
            ' below.
            Dim cFMGrowingSeasonReadonlyDatasetEntity As New cFMGrowingSeasonReadonlyDatasetEntity With
                                                    {
                                                         .cServiceMessages = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of String)(value.ServiceMessages)
                                                     }

            ' Translated arrays are wrapped in new ClientList instances because the business
            ' entity exposes ClientList properties rather than arrays.
            Dim FMGrowingSeasonReadonlyToList = service.Translate(Of cFMGrowingSeasonReadonly())(value.FMGrowingSeasonReadonlyList)
            cFMGrowingSeasonReadonlyDatasetEntity.cFMGrowingSeasonReadonlyList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of FarmersMarketController.Interface.BusinessEntities.cFMGrowingSeasonReadonly)(FMGrowingSeasonReadonlyToList)

            Dim FMGrowingSeasonReadonlyDeletedList = service.Translate(Of cFMGrowingSeasonReadonly())(value.FMGrowingSeasonReadonlyDeletedList)
            cFMGrowingSeasonReadonlyDatasetEntity.cFMGrowingSeasonReadonlyDeletedList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of FarmersMarketController.Interface.BusinessEntities.cFMGrowingSeasonReadonly)(FMGrowingSeasonReadonlyDeletedList)

            Return cFMGrowingSeasonReadonlyDatasetEntity

        End Function

    End Class

End Namespace
