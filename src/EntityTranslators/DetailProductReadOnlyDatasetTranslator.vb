Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities
Imports TALMEBEX.Services.FoodManagement.BusinessObjects
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace EntityTranslators
    ''' <summary>
    ''' This class contains a 'dataset' to dataset entity translator.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class DetailProductReadOnlyDatasetTranslator
        Inherits EntityMapperTranslator(Of cDetailProductReadOnlyDatasetEntity, DetailProductReadOnlyDatasetEntity)


        Dim _sessionId As Guid
        ''' <summary>
        ''' Default constructor. Here to allow instantiation from associations in factory.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Stores the session id for this translator instance.
        ''' </summary>
        Public Sub New(ByVal sessionId As Guid)
            _sessionId = sessionId
        End Sub

        Public Overridable Property SessionID() As Guid
            Get
                Return _sessionId
            End Get
            Set(ByVal Value As Guid)
                _sessionId = Value
            End Set
        End Property

        ''' <summary>
        ''' Translates an business to a transaction
        ''' </summary>
        ''' <param name="service">The service context needed to perform lookups within the other business' business capabilities.</param>
        ''' <param name="value">The actual business object being translated</param>
        ''' <returns>An object that represents the corresponding transaction object</returns>
        ''' <remarks></remarks>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cDetailProductReadOnlyDatasetEntity) As DetailProductReadOnlyDatasetEntity

            ' The outgoing SessionID is always Nothing, whatever this translator holds. Each list
            ' is turned into an array and translated element by element through the service.
            ' Neither list may be Nothing, because ToArray is called on both.
            Return New DetailProductReadOnlyDatasetEntity With _
            {.SessionID = Nothing, _
             .DetailProductReadOnlyList = service.Translate(Of DetailProductReadOnly())(value.cDetailProductReadOnlyList.ToArray), _
             .DetailProductReadOnlyDeletedList = service.Translate(Of DetailProductReadOnly())(value.cDetailProductReadOnlyDeletedList.ToArray)}

        End Function

        ''' <summary>
        ''' Translates an transaction to a business 
        ''' </summary>
        ''' <param name="service">The service context needed to perform lookups within the other business' business capabilities.</param>
        ''' <param name="value">The actual transaction object being translated</param>
        ''' <returns>An object that represents the corresponding business object</returns>
        ''' <remarks></remarks>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As DetailProductReadOnlyDatasetEntity) As cDetailProductReadOnlyDatasetEntity

            'Create new dataset object and store service messages in this dataset 
            Dim cDataSetEntity As New cDetailProductReadOnlyDatasetEntity() With {.cServiceMessages = New ClientList(Of String)(value.ServiceMessages)}

            'translate main and associated business object from result of service translation
            Dim cDetailProductReadOnlyList() As cDetailProductReadOnly = _
               service.Translate(Of cDetailProductReadOnly())(value.DetailProductReadOnlyList)
            ' The translated array is wrapped in a ClientList for the client. An empty incoming
            ' list gives an empty ClientList.
            cDataSetEntity.cDetailProductReadOnlyList = New ClientList(Of cDetailProductReadOnly)(cDetailProductReadOnlyList)

            ' Deleted items are translated and kept in their own list, apart from the live list,
            ' in both directions.
            Dim cDetailProductReadOnlyDeletedList() As cDetailProductReadOnly = _
               service.Translate(Of cDetailProductReadOnly())(value.DetailProductReadOnlyDeletedList)
            cDataSetEntity.cDetailProductReadOnlyDeletedList = New ClientList(Of cDetailProductReadOnly)(cDetailProductReadOnlyDeletedList)

            'return new dataset object translated from service
            Return cDataSetEntity
        End Function

    End Class

End Namespace
