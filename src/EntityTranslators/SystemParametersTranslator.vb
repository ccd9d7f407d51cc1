' Translates the container that carries the system parameter lists between the client-side
' cSystemParametersEntity and the service-side SystemParametersEntity. Each parameter is converted
' through the translator service as an element of an array. Live and deleted parameters travel in
' separate lists in both directions. Incoming, the service's EntityException is passed to the
' client object. Outgoing, the container carries only the two lists, with SessionID set to
' Nothing.
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.SystemParameterController.Interface.BusinessEntities

Namespace EntityTranslators

    Public Class SystemParametersTranslator
        Inherits EntityMapperTranslator(Of cSystemParametersEntity, SystemParametersEntity)

        Private _sessionId As Guid

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(sessionId As Guid)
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

        ''' <summary>
        ''' Converts the client's live and deleted parameter lists into arrays for the service.
        ''' </summary>
        Protected Overrides Function BusinessToService(service As IEntityTranslatorService, value As cSystemParametersEntity) As SystemParametersEntity
            Dim obj As SystemParametersEntity = New SystemParametersEntity()
            obj.SessionID = Nothing
            obj.SystemParameterList = service.Translate(Of SystemParameter())(value.cSystemParameterList.ToArray())
            obj.SystemParameterDeletedList = service.Translate(Of SystemParameter())(value.cSystemParameterDeletedList.ToArray())
            Return obj
        End Function

        ''' <summary>
        ''' Incoming: the exception reference is copied as is, then both parameter arrays are
        ''' converted and wrapped in new ClientList objects. No OriginalValues snapshot is taken at
        ''' this level.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(service As IEntityTranslatorService, value As SystemParametersEntity) As cSystemParametersEntity
            Dim obj As cSystemParametersEntity = New cSystemParametersEntity()
            obj.EntityException = value.EntityException
            Dim translatedParameters = service.Translate(Of cSystemParameter())(value.SystemParameterList)
            obj.cSystemParameterList = New ClientList(Of cSystemParameter)(translatedParameters)

            ' Deleted parameters are converted separately so the client keeps them apart from the
            ' live list.
            Dim cSystemParameterDeleted = service.Translate(Of cSystemParameter())(value.SystemParameterDeletedList)
            obj.cSystemParameterDeletedList = New ClientList(Of cSystemParameter)(cSystemParameterDeleted)

            Return obj
        End Function
    End Class
End Namespace
