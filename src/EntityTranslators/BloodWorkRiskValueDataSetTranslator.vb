Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.BloodworkRiskValueController.Interface.BusinessEntities
Imports BusinessObjects = TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports WicInterface = TALMEBEX.BloodworkRiskValueController.Interface.BusinessEntities

Namespace EntityTranslators
''' <summary>
''' Converts a whole batch of bloodwork risk thresholds, the live and the deleted list. Each item is
''' handed to the single-record translator through the translator service.
''' </summary>
Public Class BloodWorkRiskValueDataSetTranslator
    Inherits EntityMapperTranslator(Of WicInterface.cBloodWorkRiskValueDataSetEntity, BusinessObjects.BloodWorkRiskValueDataSetEntity)
    ' This translator class translates our business entity object, "cBloodWorkRiskValueDataSetEntity" to our service entity object
    ' "BloodWorkRiskValueDataSetEntity". Typically, most of the other framework and application components operate on the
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

    Public Sub New(ByVal sessionId As Guid)
        MyBase.new()
        _sessionId = sessionId
    End Sub

    ' This function governs how to translate our business entity object, "cBloodWorkRiskValueDataSetEntity" to our service entity object
    ' "BusinessObjects.BloodWorkRiskValueDataSetEntity".  Most of the time, this function instantiates a BloodWorkRiskValueDataSetEntity object. Then you 
    ' can set each of the primary properties of the BloodWorkRiskValueDataSetEntity object.
    Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As WicInterface.cBloodWorkRiskValueDataSetEntity) As BusinessObjects.BloodWorkRiskValueDataSetEntity
        ' Both screen lists must be set, even if empty, because ToArray on a list that is Nothing
        ' throws a NullReferenceException.
        Dim returnEntity As New BusinessObjects.BloodWorkRiskValueDataSetEntity

        'Assign Session ID to Dataset
        returnEntity.SessionID = Me.SessionID

        'Translate cBloodRiskValue objects to BloodRiskValue objects.
        returnEntity.BloodRiskValueList = service.Translate(Of BusinessObjects.BloodRiskValue())(value.cBloodRiskValueList.ToArray)
        ' Deleted records go into their own list and are never merged with the live one, so each
        ' item keeps the isNew and isChanged flags it had on the screen.
        returnEntity.BloodRiskValueDeletedList = service.Translate(Of BusinessObjects.BloodRiskValue())(value.cBloodRiskValueDeletedList.ToArray)

        Return returnEntity

    End Function

    Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As BusinessObjects.BloodWorkRiskValueDataSetEntity) As WicInterface.cBloodWorkRiskValueDataSetEntity

        Dim translated As New cBloodWorkRiskValueDataSetEntity

        'Translate BloodWorkRiskValue objects to cBloodWorkRiskValue objects.
        Dim tempBloodWorkRiskValue As cBloodRiskValue() = service.Translate(Of cBloodRiskValue())(value.BloodRiskValueList)
        ' Each returned array is wrapped in a ClientList, giving the screens one list for live
        ' items and a separate one for deletions.
        translated.cBloodRiskValueList = New ClientList(Of cBloodRiskValue)(tempBloodWorkRiskValue)
        Dim tempBloodWorkRiskValueDeleted As cBloodRiskValue() = service.Translate(Of cBloodRiskValue())(value.BloodRiskValueDeletedList)
        translated.cBloodRiskValueDeletedList = New ClientList(Of cBloodRiskValue)(tempBloodWorkRiskValueDeleted)

        Return translated

    End Function

#End Region

#Region "Private/Protected"
    Private _sessionId As Guid

#End Region

#Region "Properties"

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
