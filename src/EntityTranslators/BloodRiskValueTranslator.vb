Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.BloodworkRiskValueController.Interface.BusinessEntities
Imports BusinessObjects = TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports WicInterface = TALMEBEX.BloodworkRiskValueController.Interface.BusinessEntities


Namespace EntityTranslators
''' <summary>
''' Converts one bloodwork risk threshold record: three codes, nine level values and the insert
''' audit fields.
''' </summary>
Public Class BloodRiskValueTranslator
    Inherits EntityMapperTranslator(Of WicInterface.cBloodRiskValue, BusinessObjects.BloodRiskValue)
    ' This translator class translates our business entity object, "cBloodRiskValue" to our service entity object
    ' "BloodRiskValue". Typically, most of the other framework and application components operate on the
    ' service object entities of our service layer. This translation helps to "decouple" the bulk of the other components
    ' from the biz entity ones.

    ' These are the two overrides of the translator object. These overrides handle how to conduct the translation in each
    ' direction. This allows how you think about the model of data to be different than how the service entities are
    ' in different layers. Each methods have a reference to the translator object itself itself and the service itself. This
    ' is important because it is possible to have more than one instance of a translator object in circulation. Also
    ' there are methods on the translator that might be needed/called during the translation. Lastly, each layer can
    ' also reference the service of the other layers for more translations.

#Region "Overrides"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal stfpId As Guid)
        MyBase.New()
        _stfpId = stfpId
    End Sub

    ' This function governs how to translate our business entity object, "cBloodRiskValue" to our service entity object
    ' "BusinessObjects.BloodRiskValue".  Most of the time, this function instantiates a BloodRiskValue object. Then you 
    ' can set each of the primary properties of the BloodRiskValue object.
    Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As WicInterface.cBloodRiskValue) As BusinessObjects.BloodRiskValue
        Dim returnEntity As New BusinessObjects.BloodRiskValue

        ' The new and changed flags travel with the record; isNew also decides below whether the
        ' insert date is stamped or kept.
        returnEntity.isNew = value.isNew
        returnEntity.IsChanged = value.isChanged

        'Key ID
        returnEntity.ID = value.ID

        'Data Fields
        returnEntity.BloodCd = value.BloodCd
        returnEntity.AltitudeCd = value.AltitudeCd
        returnEntity.SmokingCd = value.SmokingCd
        returnEntity.FirstTrimesterLevelNr = value.FirstTrimesterLevelNr
        returnEntity.SecondTrimesterLevelNr = value.SecondTrimesterLevelNr
        returnEntity.ThirdTrimesterLevelNr = value.ThirdTrimesterLevelNr
        returnEntity.PPUnder15LevelNr = value.PPUnder15LevelNr
        returnEntity.PPUnder18LevelNr = value.PPUnder18LevelNr
        returnEntity.PPOver18LevelNr = value.PPOver18LevelNr
        returnEntity.InfantUnder1YearNr = value.InfantUnder1YearNr
        returnEntity.InfantUnder2YearNr = value.InfantUnder2YearNr
        returnEntity.InfantUnder5YearNr = value.InfantUnder5YearNr

        'AuditFields
        ' Insert
        If value.isNew Then
            returnEntity.InsertStfpID = value.InsertStfpID
        Else
            ' For Exception Status, NEED the original insert user info as audit info
            returnEntity.InsertStfpID = value.InsertStfpID
        End If

        ' Insert
        If value.isNew Then
            ' A new record is stamped with the current UTC time at the moment of translation. An
            ' existing record keeps the insert time it was loaded with, so translating it again
            ' does not move its audit date.
            returnEntity.InsertDt = DateTime.UtcNow
        Else
            ' For Exception Status, NEED the original insert datetime info as audit info
            returnEntity.InsertDt = value.InsertDt
        End If

        Return returnEntity

    End Function

    ' This function governs how to translate our service entity object, "BusinessObjects.BloodRiskValue" to our business
    ' entity object "cBloodRiskValue".  Most of the time, this function instantiates a cBloodRiskValue object. Then you
    ' can set each of the primary properties of the cBloodRiskValue object.

    'set the ID (add case in, even if primary key is a composite) and mark the field as changed.

    ' Shallow copy the other properties (fields).
    Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As BusinessObjects.BloodRiskValue) As WicInterface.cBloodRiskValue
        ' Every copied value, including both audit fields, is recorded in OriginalValues under a
        ' key equal to its property name, so later edits can be compared with what was loaded.
        Dim translated As New cBloodRiskValue

        'Clear cBloodRiskValueService OriginalValues and Save ID the WIC App assigned for the next findback
        translated.OriginalValues.Clear()

        'Key ID  
        translated.ID = value.ID
        translated.OriginalValues.Add("ID", value.ID)

        'Data Fields
        translated.BloodCd = value.BloodCd
        translated.OriginalValues.Add("BloodCd", value.BloodCd)

        translated.AltitudeCd = value.AltitudeCd
        translated.OriginalValues.Add("AltitudeCd", value.AltitudeCd)

        translated.SmokingCd = value.SmokingCd
        translated.OriginalValues.Add("SmokingCd", value.SmokingCd)

        translated.FirstTrimesterLevelNr = value.FirstTrimesterLevelNr
        translated.OriginalValues.Add("FirstTrimesterLevelNr", value.FirstTrimesterLevelNr)

        translated.SecondTrimesterLevelNr = value.SecondTrimesterLevelNr
        translated.OriginalValues.Add("SecondTrimesterLevelNr", value.SecondTrimesterLevelNr)

        translated.ThirdTrimesterLevelNr = value.ThirdTrimesterLevelNr
        translated.OriginalValues.Add("ThirdTrimesterLevelNr", value.ThirdTrimesterLevelNr)

        translated.PPUnder15LevelNr = value.PPUnder15LevelNr
        translated.OriginalValues.Add("PPUnder15LevelNr", value.PPUnder15LevelNr)

        translated.PPUnder18LevelNr = value.PPUnder18LevelNr
        translated.OriginalValues.Add("PPUnder18LevelNr", value.PPUnder18LevelNr)

        translated.PPOver18LevelNr = value.PPOver18LevelNr
        translated.OriginalValues.Add("PPOver18LevelNr", value.PPOver18LevelNr)

        translated.InfantUnder1YearNr = value.InfantUnder1YearNr
        translated.OriginalValues.Add("InfantUnder1YearNr", value.InfantUnder1YearNr)

        translated.InfantUnder2YearNr = value.InfantUnder2YearNr
        translated.OriginalValues.Add("InfantUnder2YearNr", value.InfantUnder2YearNr)

        translated.InfantUnder5YearNr = value.InfantUnder5YearNr
        translated.OriginalValues.Add("InfantUnder5YearNr", value.InfantUnder5YearNr)

        'AuditFields
        translated.InsertStfpID = value.InsertStfpID
        translated.OriginalValues.Add("InsertStfpID", value.InsertStfpID)

        translated.InsertDt = value.InsertDt
        ' ToLocalTime treats a value of unspecified kind as UTC and returns a local one unchanged,
        ' so InsertDt is expected to hold UTC. The local copy below is not added to
        ' OriginalValues, and BusinessToService never sends it back.
        translated.OriginalValues.Add("InsertDt", value.InsertDt)

        'Insert Local
        translated.LocalInsertDt = value.InsertDt.ToLocalTime()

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
