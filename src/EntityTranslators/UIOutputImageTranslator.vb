' Converts a single output image record, meaning its image data, type code and inserting staff ID,
' between cUIOutputImage and the service object UIOutputImage. Going to the service, isNew decides
' whether InsertDt is stamped with the current UTC time or kept as stored; there is no modify
' pair. Coming back, each field is recorded in OriginalValues and a local-time copy of InsertDt is
' added. UIImagesDatasetTranslator reaches this mapping through the translator service when it
' converts its image lists.
Imports TALMEBEX.Infrastructure.Interface.Services


Namespace EntityTranslators
    Public Class UIOutputImageTranslator
        Inherits TALMEBEX.Infrastructure.Library.EntityTranslators.EntityMapperTranslator(Of _
            TALMEBEX.UIOutputImageController.Interface.BusinessEntities.cUIOutputImage, _
            TALMEBEX.Services.SystemAdministration.BusinessObjects.UIOutputImage)

#Region "Constructors"

        Public Sub New()
        End Sub

        Public Sub New(ByVal stfpId As Guid)
            _stfpId = stfpId
        End Sub

#End Region

#Region "Properties"

        Private _stfpId As Guid
        Public Overridable Property StfpID() As Guid
            Get
                Return _stfpId
            End Get
            Set(ByVal value As Guid)
                _stfpId = value
            End Set
        End Property
#End Region

#Region "Methods"

        ''' <summary>
        ''' Only isNew affects the result; isChanged is copied across but does not alter any field.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As UIOutputImageController.Interface.BusinessEntities.cUIOutputImage) As TALMEBEX.Services.SystemAdministration.BusinessObjects.UIOutputImage
            Dim uiOutputImage As New TALMEBEX.Services.SystemAdministration.BusinessObjects.UIOutputImage()

            uiOutputImage.isNew = value.isNew
            uiOutputImage.isChanged = value.isChanged
            uiOutputImage.ID = value.ID
            ' For example, a new image whose entity already carries an insert time still goes out
            ' with the current UTC time, while an existing image keeps its stored time.
            If value.isNew Then
                uiOutputImage.InsertDt = DateTime.UtcNow
            Else
                uiOutputImage.InsertDt = value.InsertDt
            End If
            uiOutputImage.OutputImage = value.OutputImage
            uiOutputImage.ImageTypeCd = value.ImageTypeCd
            uiOutputImage.InsertStfpId = value.InsertStfpId


            Return uiOutputImage
        End Function

        ''' <summary>
        ''' isNew and isChanged are not set in this direction, so the returned entity keeps its
        ''' constructor defaults.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TALMEBEX.Services.SystemAdministration.BusinessObjects.UIOutputImage) As UIOutputImageController.Interface.BusinessEntities.cUIOutputImage
            Dim uiOutputImage As New UIOutputImageController.Interface.BusinessEntities.cUIOutputImage

            ' Cleared first so the snapshot holds only the five keys added below, each once.
            uiOutputImage.OriginalValues.Clear()

            uiOutputImage.ID = value.ID
            uiOutputImage.OriginalValues.Add("ID", value.ID)

            uiOutputImage.InsertDt = value.InsertDt
            uiOutputImage.OriginalValues.Add("InsertDt", value.InsertDt)

            ' LocalInsertDt is a display copy and is not added to OriginalValues; ToLocalTime
            ' treats a value whose Kind is Unspecified as UTC.
            uiOutputImage.LocalInsertDt = value.InsertDt.ToLocalTime


            uiOutputImage.OutputImage = value.OutputImage
            uiOutputImage.OriginalValues.Add("OutputImage", value.OutputImage)

            uiOutputImage.ImageTypeCd = value.ImageTypeCd
            uiOutputImage.OriginalValues.Add("ImageTypeCd", value.ImageTypeCd)

            uiOutputImage.InsertStfpId = value.InsertStfpId
            uiOutputImage.OriginalValues.Add("InsertStfpId", value.InsertStfpId)

            Return uiOutputImage
        End Function

#End Region

    End Class
End Namespace
