' Converts the local-agency collection between the client-side entity and the service object, in
' both directions. Each direction moves the current list and the deleted list separately.
' Per-agency conversion is handed to the IEntityTranslatorService passed in, so it must be able to
' translate between cLocalAgency and the service LocalAgency. Going to the client, the service
' messages are also wrapped in a ClientList.
Namespace EntityTranslators
Public Class LocalAgenciesTranslator
        Inherits TALMEBEX.Infrastructure.Library.EntityTranslators.EntityMapperTranslator(Of LAClinicCountiesController.Interface.BusinessEntities.cLocalAgenciesEntity, TALMEBEX.Services.SystemAdministration.BusinessObjects.LocalAgenciesEntity)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Stores the session Guid that the SessionID property exposes.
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

        ''' <summary>
        ''' Both client lists are turned into arrays before translation, so neither may be Nothing.
        ''' The service object's SessionID is set to Nothing rather than taken from this translator.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As LAClinicCountiesController.Interface.BusinessEntities.cLocalAgenciesEntity) As TALMEBEX.Services.SystemAdministration.BusinessObjects.LocalAgenciesEntity

            Dim svcLocalAgencies = New TALMEBEX.Services.SystemAdministration.BusinessObjects.LocalAgenciesEntity() With _
             {
                  .SessionID = Nothing _
                , .LocalAgencyList = service.Translate(Of TALMEBEX.Services.SystemAdministration.BusinessObjects.LocalAgency())(value.cLocalAgencyList.ToArray()) _
                , .LocalAgencyDeletedList = service.Translate(Of TALMEBEX.Services.SystemAdministration.BusinessObjects.LocalAgency())(value.cLocalAgencyDeletedList.ToArray()) _
             }

            Return svcLocalAgencies

        End Function

        ''' <summary>
        ''' Service messages are copied into a ClientList on the new entity. Then each agency array
        ''' is translated and wrapped in its own ClientList, keeping current and deleted agencies
        ''' apart.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As TALMEBEX.Services.SystemAdministration.BusinessObjects.LocalAgenciesEntity) As LAClinicCountiesController.Interface.BusinessEntities.cLocalAgenciesEntity

            Dim busLocalAgencies = New LAClinicCountiesController.Interface.BusinessEntities.cLocalAgenciesEntity() With _
             {
                .cServiceMessages = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of String)(value.ServiceMessages)
             }

            Dim localAgencyEntities = service.Translate(Of LAClinicCountiesController.Interface.BusinessEntities.cLocalAgency())(value.LocalAgencyList)

            busLocalAgencies.cLocalAgencyList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of LAClinicCountiesController.Interface.BusinessEntities.cLocalAgency)(localAgencyEntities)

            Dim localAgencyDeletedEntities = service.Translate(Of LAClinicCountiesController.Interface.BusinessEntities.cLocalAgency())(value.LocalAgencyDeletedList)

            busLocalAgencies.cLocalAgencyDeletedList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of LAClinicCountiesController.Interface.BusinessEntities.cLocalAgency)(localAgencyDeletedEntities)

            Return busLocalAgencies

        End Function

    End Class


End Namespace
