Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.CacheConfigController.Interface.BusinessEntities
Imports BusinessObjects = TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports WicInterface = TALMEBEX.CacheConfigController.Interface.BusinessEntities


Namespace EntityTranslators
''' <summary>
''' Converts one cache setting between the screen entity cCacheConfig and the service CacheConfig,
''' in both directions.
''' </summary>
Public Class CacheConfigTranslator
    Inherits EntityMapperTranslator(Of TALMEBEX.CacheConfigController.Interface.BusinessEntities.cCacheConfig, TALMEBEX.Services.SystemAdministration.BusinessObjects.CacheConfig)


#Region "Overrides"

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal stfpId As Guid)
		MyBase.New()
		_stfpId = stfpId
	End Sub

	''' <summary>
	''' Only the two edit flags, the ID and the five data fields cross over; any other member of the
	''' service object stays at its default value.
	''' </summary>
	Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As WicInterface.cCacheConfig) As BusinessObjects.CacheConfig
		Dim returnEntity As New BusinessObjects.CacheConfig

		' The new and changed flags travel with the record so the service receives the record's
		' edit state as set on the screen.
		returnEntity.isNew = value.isNew
		returnEntity.IsChanged = value.isChanged

        'Key ID
		returnEntity.ID = value.ID

        'Data Fields

        returnEntity.CacheKey = value.CacheKey
        returnEntity.CheckOnStart = value.CheckOnStart
        returnEntity.CacheType = value.CacheType
        returnEntity.InMemory = value.InMemory
        returnEntity.CCVersionNr = value.CCVersionNr

		Return returnEntity

	End Function

	' This function governs how to translate our service entity object, "BusinessObjects.CacheConfig" to our business
	' entity object "cCacheConfig".  Most of the time, this function instantiates a cCacheConfig object. Then you
	' can set each of the primary properties of the cCacheConfig object.

	'set the ID (add case in, even if primary key is a composite) and mark the field as changed.

	' Shallow copy the other properties (fields).
	Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As BusinessObjects.CacheConfig) As WicInterface.cCacheConfig
		' Every copied value is also recorded in OriginalValues under a key equal to its property
		' name, so later edits can be compared with what was loaded.
		Dim translated As New cCacheConfig

		'Clear cCacheConfig OriginalValues and Save ID the WIC App assigned for the next findback
		translated.OriginalValues.Clear()


        'Key ID      
		translated.ID = value.ID
        translated.OriginalValues.Add("ID", value.ID)

        'Data Fields

        translated.CacheKey = value.CacheKey
        translated.OriginalValues.Add("CacheKey", value.CacheKey)


        translated.CheckOnStart = value.CheckOnStart
        translated.OriginalValues.Add("CheckOnStart", value.CheckOnStart)


        translated.CacheType = value.CacheType
        translated.OriginalValues.Add("CacheType", value.CacheType)


        translated.InMemory = value.InMemory
        translated.OriginalValues.Add("InMemory", value.InMemory)


        translated.CCVersionNr = value.CCVersionNr
        translated.OriginalValues.Add("CCVersionNr", value.CCVersionNr)

		Return translated
	End Function

#End Region

#Region "Private/Protected"
	Private _stfpId As Guid

#End Region

#Region "Properties"

	Public Overridable Property StfpID() As Guid
		Get
			Return _stfpId
		End Get
		Set(ByVal value As Guid)
			_stfpId = value
		End Set
	End Property

#End Region

End Class
End Namespace
