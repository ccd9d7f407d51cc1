' Converts a dataset of output images between cUIImagesDatasetEntity and UIImagesDatasetEntity.
' Apart from a session ID, the dataset carries only two lists: the current images and the deleted
' images. Each list is converted element by element through the IEntityTranslatorService for the
' UIOutputImage pair that UIOutputImageTranslator maps, so stamping for each image happens there.
' No OriginalValues snapshot is kept at the dataset level, and no change flags are copied.
Imports TALMEBEX.Infrastructure.Interface.Services
Namespace EntityTranslators
    Public Class UIImagesDatasetTranslator
        Inherits TALMEBEX.Infrastructure.Library.EntityTranslators.EntityMapperTranslator(Of _
            TALMEBEX.UIOutputImageController.Interface.BusinessEntities.cUIImagesDatasetEntity, _
            TALMEBEX.Services.SystemAdministration.BusinessObjects.UIImagesDatasetEntity)

#Region "Constructors"

        Public Sub New()
        End Sub

        Public Sub New(ByVal sessionId As Guid)
            _sessionId = sessionId
        End Sub

#End Region

#Region "Properties"

        Private _sessionId As Guid
        Public Overridable Property SessionID() As Guid
            Get
                Return _sessionId
            End Get
            Set(ByVal value As Guid)
                _sessionId = value
            End Set
        End Property
#End Region

#Region "Methods"

        ''' <summary>
        ''' Builds a new service dataset on each call from the entity's two image lists; the entity
        ''' itself is only read.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As UIOutputImageController.Interface.BusinessEntities.cUIImagesDatasetEntity) As TALMEBEX.Services.SystemAdministration.BusinessObjects.UIImagesDatasetEntity
            Dim uiImagesDatasetEntity As New TALMEBEX.Services.SystemAdministration.BusinessObjects.UIImagesDatasetEntity

            ' The outgoing SessionID is set to Nothing, which in Visual Basic gives the default
            ' value of its type.
            uiImagesDatasetEntity.SessionID = Nothing
            ' ToArray turns each client list into an array for a single Translate call; a list
            ' that is Nothing fails here, before any image is converted.
            uiImagesDatasetEntity.UIOutputImageList = service.Translate(Of TALMEBEX.Services.SystemAdministration.BusinessObjects.UIOutputImage())(value.cUIOutputImageList.ToArray())
            uiImagesDatasetEntity.UIOutputImageDeletedList = service.Translate(Of TALMEBEX.Services.SystemAdministration.BusinessObjects.UIOutputImage())(value.cUIOutputImageDeletedList.ToArray())

            Return uiImagesDatasetEntity
        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TALMEBEX.Services.SystemAdministration.BusinessObjects.UIImagesDatasetEntity) As UIOutputImageController.Interface.BusinessEntities.cUIImagesDatasetEntity
            Dim cUIImagesDatasetEntity As New UIOutputImageController.Interface.BusinessEntities.cUIImagesDatasetEntity

            ' Each array returned by the service is wrapped in a new ClientList, one for the
            ' current images and one for the deleted images; SessionID is not carried back to the
            ' entity.
            Dim cUIOutputImageList = service.Translate(Of UIOutputImageController.Interface.BusinessEntities.cUIOutputImage())(value.UIOutputImageList)
            cUIImagesDatasetEntity.cUIOutputImageList = New Infrastructure.Interface.BusinessEntities.ClientList(Of _
                UIOutputImageController.Interface.BusinessEntities.cUIOutputImage)(cUIOutputImageList)

            Dim cUIOutputImageDeletedList = service.Translate(Of UIOutputImageController.Interface.BusinessEntities.cUIOutputImage())(value.UIOutputImageDeletedList)
            cUIImagesDatasetEntity.cUIOutputImageDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of _
                UIOutputImageController.Interface.BusinessEntities.cUIOutputImage)(cUIOutputImageDeletedList)

            Return cUIImagesDatasetEntity
        End Function

#End Region

    End Class
End Namespace
