Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.CardReaderTextController.Interface.BusinessEntities
Imports BusinessObjects = TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports WicInterface = TALMEBEX.CardReaderTextController.Interface.BusinessEntities


Namespace EntityTranslators
''' <summary>
''' Converts one card reader display text: an output language code, a type and four text lines.
''' </summary>
Public Class CardReaderTextReadOnlyTranslator
    Inherits EntityMapperTranslator(Of WicInterface.cCardReaderTextReadOnly, BusinessObjects.CardReaderTextReadOnly)
    ' This translator class translates our business entity object, "cCardReaderTextReadOnly" to our service entity object
    ' "CardReaderTextReadOnly". Typically, most of the other framework and application components operate on the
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

    Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))
        MyBase.New()
        _stfpId = stfpId
        _users = users
    End Sub

    ' This function governs how to translate our business entity object, "cCardReaderTextReadOnly" to our service entity object
    ' "BusinessObjects.CardReaderTextReadOnly".  Most of the time, this function instantiates a CardReaderTextReadOnly object. Then you 
    ' can set each of the primary properties of the CardReaderTextReadOnly object.
    Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As WicInterface.cCardReaderTextReadOnly) As BusinessObjects.CardReaderTextReadOnly
        Dim returnEntity As New BusinessObjects.CardReaderTextReadOnly

        ' The new and changed flags are copied exactly as they stand on the screen entity, so the
        ' service receives the record's edit state.
        returnEntity.isNew = value.isNew
        returnEntity.IsChanged = value.isChanged

        'Key ID
        returnEntity.ID = value.ID

        'Known Foreign Key Code Value Data Fields\
        returnEntity.OutputLanguageCd = value.OutputLanguageCd

        'Data Fields
        returnEntity.Type = value.Type
        ' The four lines are copied one to one, with no trimming, joining or length check in this
        ' translator.
        returnEntity.LineOneText = value.LineOneText
        returnEntity.LineTwoText = value.LineTwoText
        returnEntity.LineThreeText = value.LineThreeText
        returnEntity.LineFourText = value.LineFourText

        Return returnEntity

    End Function

    ' This function governs how to translate our service entity object, "BusinessObjects.CardReaderTextReadOnly" to our business
    ' entity object "cCardReaderTextReadOnly".  Most of the time, this function instantiates a cCardReaderTextReadOnly object. Then you
    ' can set each of the primary properties of the cCardReaderTextReadOnly object.

    'set the ID (add case in, even if primary key is a composite) and mark the field as changed.

    ' Shallow copy the other properties (fields).
    Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As BusinessObjects.CardReaderTextReadOnly) As WicInterface.cCardReaderTextReadOnly
        ' The ID, language code, type and all four lines are recorded in OriginalValues under keys
        ' equal to their property names, so each one can later be compared with its edited value.
        Dim translated As New cCardReaderTextReadOnly

        'Clear cCardReaderTextReadOnlyService OriginalValues and Save ID the WIC App assigned for the next findback
        translated.OriginalValues.Clear()

        'Key ID      
        translated.ID = value.ID
        translated.OriginalValues.Add("ID", value.ID)

        'Known Foreign Code Value Data Fields
        translated.OutputLanguageCd = value.OutputLanguageCd
        ' The language code is copied as a plain value; no lookup against a code table happens
        ' here.
        translated.OriginalValues.Add("OutputLanguageCd", value.OutputLanguageCd)


        'Data Fields

        translated.Type = value.Type
        translated.OriginalValues.Add("Type", value.Type)

        translated.LineOneText = value.LineOneText
        translated.OriginalValues.Add("LineOneText", value.LineOneText)

        translated.LineTwoText = value.LineTwoText
        translated.OriginalValues.Add("LineTwoText", value.LineTwoText)

        translated.LineThreeText = value.LineThreeText
        translated.OriginalValues.Add("LineThreeText", value.LineThreeText)

        translated.LineFourText = value.LineFourText
        ' A new text field has to be added in both methods, with its own OriginalValues entry.
        ' Otherwise it is not sent to the service or not tracked.
        translated.OriginalValues.Add("LineFourText", value.LineFourText)


        Return translated
    End Function

#End Region

#Region "Private/Protected"
    Private _stfpId As Guid
    Private _users As Dictionary(Of Guid, String)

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
