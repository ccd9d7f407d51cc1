Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.CardReaderTextController.Interface.BusinessEntities
Imports BusinessObjects = TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports WicInterface = TALMEBEX.CardReaderTextController.Interface.BusinessEntities

Namespace EntityTranslators
''' <summary>
''' Converts a whole batch of card reader texts, the live and the deleted list. On the way back to
''' the screens, it also carries the service messages.
''' </summary>
Public Class CardReaderTextReadOnlyDatasetTranslator
    Inherits EntityMapperTranslator(Of WicInterface.cCardReaderTextReadOnlyDatasetEntity, BusinessObjects.CardReaderTextReadOnlyDatasetEntity)
    ' This translator class translates our business entity object, "cCardReaderTextReadOnlyDatasetEntity" to our service entity object
    ' "CardReaderTextReadOnlyDatasetEntity". Typically, most of the other framework and application components operate on the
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

    ' This function governs how to translate our business entity object, "cCardReaderTextReadOnlyDatasetEntity" to our service entity object
    ' "BusinessObjects.CardReaderTextReadOnlyDatasetEntity".  Most of the time, this function instantiates a CardReaderTextReadOnlyDatasetEntity object. Then you 
    ' can set each of the primary properties of the CardReaderTextReadOnlyDatasetEntity object.
    Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As WicInterface.cCardReaderTextReadOnlyDatasetEntity) As BusinessObjects.CardReaderTextReadOnlyDatasetEntity
        ' Both screen lists must be set, even if empty, because ToArray on a list that is Nothing
        ' throws a NullReferenceException.
        Dim returnEntity As New BusinessObjects.CardReaderTextReadOnlyDatasetEntity

        'Assign Session ID to Dataset
        returnEntity.SessionID = Me.SessionID

        'Translate cCardReaderTextReadOnly objects to CardReaderTextReadOnly objects.
        returnEntity.CardReaderTextReadOnlyList = service.Translate(Of BusinessObjects.CardReaderTextReadOnly())(value.cCardReaderTextReadOnlyList.ToArray)
        ' Deleted items are translated one by one by the single-record translator into their own
        ' list, so their flags reach the service unchanged.
        returnEntity.CardReaderTextReadOnlyDeletedList = service.Translate(Of BusinessObjects.CardReaderTextReadOnly())(value.cCardReaderTextReadOnlyDeletedList.ToArray)

        Return returnEntity

    End Function

    Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As BusinessObjects.CardReaderTextReadOnlyDatasetEntity) As WicInterface.cCardReaderTextReadOnlyDatasetEntity

        ' Service messages travel only from the service to the screens; BusinessToService sends
        ' none back. They are wrapped in a ClientList like the record lists.
        Dim translated As New cCardReaderTextReadOnlyDatasetEntity With {.cServiceMessages = New ClientList(Of String)(value.ServiceMessages)}

        'Translate CardReaderTextReadOnly objects to cCardReaderTextReadOnly objects.
        Dim tempCardReaderTextReadOnly As cCardReaderTextReadOnly() = service.Translate(Of cCardReaderTextReadOnly())(value.CardReaderTextReadOnlyList)
        ' Each translated array becomes a ClientList, one for live items and one for deletions;
        ' the two are never combined.
        translated.cCardReaderTextReadOnlyList = New ClientList(Of cCardReaderTextReadOnly)(tempCardReaderTextReadOnly)
        Dim tempCardReaderTextReadOnlyDeleted As cCardReaderTextReadOnly() = service.Translate(Of cCardReaderTextReadOnly())(value.CardReaderTextReadOnlyDeletedList)
        translated.cCardReaderTextReadOnlyDeletedList = New ClientList(Of cCardReaderTextReadOnly)(tempCardReaderTextReadOnlyDeleted)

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
