' Converts a cache-configuration dataset between its client form and its service form, in both
' directions. Each direction keeps the live list and the deleted list apart and passes each list
' as an array to the translator service, which converts the items one by one. The session id must
' be set, through the constructor or SessionID, before translating to the service side.
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.CacheConfigController.Interface.BusinessEntities
Imports BusinessObjects = TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports WicInterface = TALMEBEX.CacheConfigController.Interface.BusinessEntities

Namespace EntityTranslators
Public Class CacheConfigDatasetTranslator
	Inherits EntityMapperTranslator(Of WicInterface.cCacheConfigDatasetEntity, BusinessObjects.CacheConfigDatasetEntity)

#Region "Overrides"

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal sessionId As Guid)
		MyBase.new()
		_sessionId = sessionId
	End Sub

	''' <summary>
	''' The result's SessionID comes from this translator instance, not from the incoming dataset.
	''' </summary>
	Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As WicInterface.cCacheConfigDatasetEntity) As BusinessObjects.CacheConfigDatasetEntity
		Dim returnEntity As New BusinessObjects.CacheConfigDatasetEntity

		'Assign Session ID to Dataset
		returnEntity.SessionID = _sessionId

		'Translate cCacheConfig objects to CacheConfig objects.
		returnEntity.CacheConfigList = service.Translate(Of BusinessObjects.CacheConfig())(value.cCacheConfigList.ToArray)
		returnEntity.CacheConfigDeletedList = service.Translate(Of BusinessObjects.CacheConfig())(value.cCacheConfigDeletedList.ToArray)

		Return returnEntity

	End Function

	''' <summary>
	''' No session id is carried back to the client form; only the two lists are rebuilt.
	''' </summary>
	Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As BusinessObjects.CacheConfigDatasetEntity) As WicInterface.cCacheConfigDatasetEntity
		Dim translated As New cCacheConfigDatasetEntity

        'Translate CacheConfig objects to cCacheConfig objects.
		Dim tempCacheConfig As cCacheConfig() = service.Translate(Of cCacheConfig())(value.CacheConfigList)

        ' Each translated array is wrapped in a new ClientList.
        translated.cCacheConfigList = New ClientList(Of cCacheConfig)(tempCacheConfig)

		Dim tempCacheConfigDeleted As cCacheConfig() = service.Translate(Of cCacheConfig())(value.CacheConfigDeletedList)

        translated.cCacheConfigDeletedList = New ClientList(Of cCacheConfig)(tempCacheConfigDeleted)

		Return translated

	End Function

#End Region

#Region "Private/Protected"
    Private _sessionId As Guid
#End Region

#Region "Properties"

	''' <summary>
	''' Shares the field that the constructor sets, so changing it affects any later
	''' BusinessToService call.
	''' </summary>
	Public Overridable Property SessionID() As Guid
		Get
			Return _sessionId
		End Get
		Set(ByVal value As Guid)
			_sessionId = value
		End Set
	End Property


#End Region

End Class
End Namespace
