' Translates the list-management dataset, the top-level container of code types, between the
' client business entity and the service BusinessObjects type. Each direction passes the current
' and deleted code-type lists to the IEntityTranslatorService, which converts each code-type
' element. Service messages travel only from the service to the client.
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators

Namespace EntityTranslators
    Public Class ListManagementDatasetTranslator
        Inherits EntityMapperTranslator(Of cListManagementDatasetEntity, TALMEBEX.Services.SystemAdministration.BusinessObjects.ListManagementDatasetEntity)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(sessionId As Guid)
            MyBase.New()
            _sessionId = sessionId
        End Sub

        Private _sessionId As Guid

        Protected Overrides Function BusinessToService(service As IEntityTranslatorService,
                                                       value As cListManagementDatasetEntity) As TALMEBEX.Services.SystemAdministration.BusinessObjects.ListManagementDatasetEntity
            ' SessionID on the outgoing dataset is set to Nothing and no service messages are
            ' sent; only the two code-type lists carry data.
            Return New TALMEBEX.Services.SystemAdministration.BusinessObjects.ListManagementDatasetEntity With {
                .SessionID = Nothing,
                .CodeTypeList = service.Translate(Of TALMEBEX.Services.SystemAdministration.BusinessObjects.CodeType())(value.cCodeTypeList.ToArray()),
                .CodeTypeDeletedList = service.Translate(Of TALMEBEX.Services.SystemAdministration.BusinessObjects.CodeType())(value.cCodeTypeDeletedList.ToArray())
            }
        End Function

        Protected Overrides Function ServiceToBusiness(service As IEntityTranslatorService,
                                                       value As TALMEBEX.Services.SystemAdministration.BusinessObjects.ListManagementDatasetEntity) As cListManagementDatasetEntity
            ' The service's messages are wrapped in a new ClientList on the business dataset, so
            ' the client can read them after the call.
            Dim rtnedDtst As New cListManagementDatasetEntity With {
                .cServiceMessages = New ClientList(Of String)(value.ServiceMessages)
            }

            ' Current and deleted code types are translated separately and kept in two ClientList
            ' instances, matching the two arrays the service returned.
            Dim returnedList = service.Translate(Of cCodeType())(value.CodeTypeList)
            rtnedDtst.cCodeTypeList = New ClientList(Of cCodeType)(returnedList)

            Dim returnedDeletedList = service.Translate(Of cCodeType())(value.CodeTypeDeletedList)
            rtnedDtst.cCodeTypeDeletedList = New ClientList(Of cCodeType)(returnedDeletedList)

            Return rtnedDtst
        End Function

    End Class
End Namespace
