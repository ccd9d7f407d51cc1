' Converts the EBT message type read-only dataset between its client-side business form and its
' service form, in both directions. The business form holds ClientList collections and the service
' form holds plain arrays. Each direction builds a fresh target object and passes the current and
' deleted code lists to the supplied translator service, which converts the elements. Service
' messages travel only from the service side to the business side, and nothing here writes them
' back.
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.EBTMessageTypeController.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects

Namespace EntityTranslators

    Public Class EBTMessageTypeReadOnlyDatasetTranslator
        Inherits EntityMapperTranslator(Of cEBTMessageTypeReadOnlyDatasetEntity, EBTMessageTypeReadOnlyDatasetEntity)

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Assigns the backing field of the auto-implemented SessionID property directly; the base
        ''' class's parameterless constructor still runs implicitly.
        ''' </summary>
        Public Sub New(ByVal sessionId As Guid)
            _SessionID = sessionId
        End Sub

        Public Overridable Property SessionID() As Guid

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cEBTMessageTypeReadOnlyDatasetEntity) As EBTMessageTypeReadOnlyDatasetEntity

            ' Both lists become arrays through ToArray because the service form holds arrays. The
            ' deleted list is translated on its own rather than merged, so the receiver still sees
            ' which codes were removed.
            Dim EBTMessageTypeReadOnlyDatasetServiceEntity As New EBTMessageTypeReadOnlyDatasetEntity With
                                                            {
                                                             .SessionID = Guid.Empty, 'not applicable on current entity object
                                                             .EBTMessageTypeCodeList = service.Translate(Of EBTMessageTypeCode())(value.cEBTMessageTypeCodeList.ToArray),
                                                             .EBTMessageTypeCodeDeletedList = service.Translate(Of EBTMessageTypeCode())(value.cEBTMessageTypeCodeDeletedList.ToArray)
                                                            }
            Return EBTMessageTypeReadOnlyDatasetServiceEntity

        End Function


        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As EBTMessageTypeReadOnlyDatasetEntity) As cEBTMessageTypeReadOnlyDatasetEntity

            Dim cEBTMessageTypeReadOnlyDatasetEntity As New cEBTMessageTypeReadOnlyDatasetEntity With
                                                    {
                                                         .cServiceMessages = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of String)(value.ServiceMessages)
                                                     }

            ' The translated array is wrapped in a new ClientList to match the business entity's
            ' collection type; the deleted list below goes through the same two steps.
            Dim EBTMessageTypeReadOnlyToList = service.Translate(Of cEBTMessageTypeCode())(value.EBTMessageTypeCodeList)
            cEBTMessageTypeReadOnlyDatasetEntity.cEBTMessageTypeCodeList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of EBTMessageTypeController.Interface.BusinessEntities.cEBTMessageTypeCode)(EBTMessageTypeReadOnlyToList)

            Dim EBTMessageTypeReadOnlyDeletedList = service.Translate(Of cEBTMessageTypeCode())(value.EBTMessageTypeCodeDeletedList)
            cEBTMessageTypeReadOnlyDatasetEntity.cEBTMessageTypeCodeDeletedList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of EBTMessageTypeController.Interface.BusinessEntities.cEBTMessageTypeCode)(EBTMessageTypeReadOnlyDeletedList)

            Return cEBTMessageTypeReadOnlyDatasetEntity

        End Function

    End Class

End Namespace
