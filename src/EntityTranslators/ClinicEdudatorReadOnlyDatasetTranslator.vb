' Converts a clinic-educator read-only dataset between its client-side business entity and the
' service BusinessObjects type, in both directions, through the EntityMapperTranslator base. Each
' direction builds a new container and passes its two element lists, the current items and the
' deleted items, to the IEntityTranslatorService, which converts the elements themselves. The
' session id given to the constructor is kept on the translator but is not copied into either
' result.
Imports TALMEBEX.ClinicEducatorController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX

Namespace EntityTranslators

    Public Class ClinicEdudatorReadOnlyDatasetTranslator
        Inherits EntityMapperTranslator(Of cClinicEdudatorReadOnlyDatasetEntity,
            TALMEBEX.Services.SystemAdministration.BusinessObjects.ClinicEdudatorReadOnlyDatasetEntity)

        ''' <summary>
        ''' Leaves SessionID unset; it can be assigned later through the property.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(sessionId As Guid)
            MyBase.New()
            _sessionId = sessionId
        End Sub

        Private _sessionId As Guid
        Public Overridable Property SessionID As Guid
            Get
                Return _sessionId
            End Get
            Set(value As Guid)
                _sessionId = value
            End Set
        End Property

        Protected Overrides Function BusinessToService(service As IEntityTranslatorService,
                                                       value As cClinicEdudatorReadOnlyDatasetEntity) As TALMEBEX.Services.SystemAdministration.BusinessObjects.ClinicEdudatorReadOnlyDatasetEntity
            ' Both lists are turned into arrays before translation, and SessionID on the outgoing
            ' dataset is set to Nothing rather than taken from this translator's SessionID.
            Return New TALMEBEX.Services.SystemAdministration.BusinessObjects.ClinicEdudatorReadOnlyDatasetEntity With {
                    .SessionID = Nothing,
                    .ClinicEducatorReadOnlyList = service.Translate(Of TALMEBEX.Services.SystemAdministration.BusinessObjects.ClinicEducatorReadOnly())(value.cClinicEducatorReadOnlyList.ToArray()),
                    .ClinicEducatorReadOnlyDeletedList = service.Translate(Of TALMEBEX.Services.SystemAdministration.BusinessObjects.ClinicEducatorReadOnly())(value.cClinicEducatorReadOnlyDeletedList.ToArray())
               }
        End Function

        Protected Overrides Function ServiceToBusiness(service As IEntityTranslatorService,
                                                       value As TALMEBEX.Services.SystemAdministration.BusinessObjects.ClinicEdudatorReadOnlyDatasetEntity) As cClinicEdudatorReadOnlyDatasetEntity
            Dim rtnedDtst As New cClinicEdudatorReadOnlyDatasetEntity

            ' On the way back, the translated arrays are wrapped in new ClientList instances, the
            ' list type the business dataset exposes; current and deleted items stay in separate
            ' lists.
            Dim returnedList = service.Translate(Of cClinicEducatorReadOnly())(value.ClinicEducatorReadOnlyList)
            rtnedDtst.cClinicEducatorReadOnlyList = New ClientList(Of cClinicEducatorReadOnly)(returnedList)

            Dim returnedDeletedList = service.Translate(Of cClinicEducatorReadOnly())(value.ClinicEducatorReadOnlyDeletedList)
            rtnedDtst.cClinicEducatorReadOnlyDeletedList = New ClientList(Of cClinicEducatorReadOnly)(returnedDeletedList)

            Return rtnedDtst
        End Function

    End Class
End Namespace
