Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports SysBO = TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports SysCBO = TALMEBEX.HotCardReasonsController.Interface.BusinessEntities

Namespace EntityTranslators

    ''' <summary>
    ''' Converts a hot card reason dataset between its client and service forms; it maps no reason
    ''' fields itself but hands each list, as an array, to service.Translate, which does the
    ''' per-reason conversion.
    ''' </summary>
    Public Class HotCardReasonDatasetTranslator
        Inherits EntityMapperTranslator(Of SysCBO.cHotCardReasonDatasetEntity, SysBO.HotCardReasonDatasetEntity)

        ''' <summary>
        ''' Session Guid from the one-argument constructor or the SessionID property; the
        ''' parameterless constructor leaves it Guid.Empty.
        ''' </summary>
        Private _sessionId As Guid

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal sessionId As Guid)
            MyBase.New()

            _sessionId = sessionId
        End Sub

        Public Overridable Property SessionID() As Guid
            Get
                Return _sessionId
            End Get
            Set(ByVal value As Guid)
                _sessionId = value
            End Set
        End Property

        Protected Overrides Function BusinessToService(ByVal service As Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As SysCBO.cHotCardReasonDatasetEntity) As TALMEBEX.Services.SystemAdministration.BusinessObjects.HotCardReasonDatasetEntity

            Dim result As New SysBO.HotCardReasonDatasetEntity

            With result

                ' The service entity's SessionID is always Guid.Empty here. The SessionID property
                ' of this translator is not read.
                .SessionID = Guid.Empty
                ' A list that is Nothing throws on ToArray. Deleted reasons stay in their own list.
                .HotCardReasonReadOnlyList = service.Translate(Of SysBO.HotCardReasonReadOnly())(value.cHotCardReasonReadOnlyList.ToArray())
                ' Deleted reasons go through the same array translation as live ones, so both
                ' lists reach the service in the same element type.
                .HotCardReasonReadOnlyDeletedList = service.Translate(Of SysBO.HotCardReasonReadOnly())(value.cHotCardReasonReadOnlyDeletedList.ToArray())

            End With

            Return result

        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As TALMEBEX.Services.SystemAdministration.BusinessObjects.HotCardReasonDatasetEntity) As SysCBO.cHotCardReasonDatasetEntity

            ' A new client entity is created on each call, so the service entity passed in is only
            ' read.
            Dim returnValue As New SysCBO.cHotCardReasonDatasetEntity


            ' Only the live and deleted lists are read from the service entity. No other field is
            ' carried to the client.
            Dim HotCardReasonReadOnly() As SysCBO.cHotCardReasonReadOnly = service.Translate(Of SysCBO.cHotCardReasonReadOnly())(value.HotCardReasonReadOnlyList)
            ' The translated array is wrapped in a new ClientList, which replaces whatever list
            ' the freshly built entity held.
            returnValue.cHotCardReasonReadOnlyList = New Infrastructure.Interface.BusinessEntities.ClientList(Of SysCBO.cHotCardReasonReadOnly)(HotCardReasonReadOnly)

            ' A second Translate call handles the deleted list, keeping deleted reasons apart from
            ' live ones so the entity mirrors the two lists BusinessToService sends.
            Dim HotCardReasonReadOnlyDeleted() As SysCBO.cHotCardReasonReadOnly = service.Translate(Of SysCBO.cHotCardReasonReadOnly())(value.HotCardReasonReadOnlyDeletedList)
            returnValue.cHotCardReasonReadOnlyDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of SysCBO.cHotCardReasonReadOnly)(HotCardReasonReadOnlyDeleted)

            Return returnValue

        End Function

    End Class

End Namespace
