' Converts a read-only output template between cUIOutputTemplateReadOnly and
' UIOutputTemplateReadOnly. Only Name and CSListingCd carry data in both directions. The isNew and
' isChanged flags go toward the service only, and no timestamps or staff IDs are set either way.
' Coming back, both fields are recorded in OriginalValues. UIOutputTemplateDatasetTranslator
' reaches this mapping through the translator service when it converts its template lists.
Imports TALMEBEX.Infrastructure.Interface.Services

Namespace EntityTranslators
    Public Class UIOutputTemplateReadOnlyTranslator
        Inherits TALMEBEX.Infrastructure.Library.EntityTranslators.EntityMapperTranslator(Of _
            TALMEBEX.UIOutputTemplateController.Interface.BusinessEntities.cUIOutputTemplateReadOnly, _
            TALMEBEX.Services.SystemAdministration.BusinessObjects.UIOutputTemplateReadOnly)

#Region "Constructors"

        Public Sub New()
        End Sub

        Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))
            _stfpId = stfpId
            _users = users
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

        Private _users As Dictionary(Of Guid, String)
#End Region

#Region "Methods"

        ''' <summary>
        ''' No ID is copied, so the service object can be told apart from others only by Name and
        ''' CSListingCd.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As UIOutputTemplateController.Interface.BusinessEntities.cUIOutputTemplateReadOnly) As TALMEBEX.Services.SystemAdministration.BusinessObjects.UIOutputTemplateReadOnly
            Dim uiOutputTemplateReadOnly As New TALMEBEX.Services.SystemAdministration.BusinessObjects.UIOutputTemplateReadOnly()

            ' The flags are copied as they are, with no timestamp or modifier derived from them.
            uiOutputTemplateReadOnly.isNew = value.isNew
            uiOutputTemplateReadOnly.isChanged = value.isChanged
            uiOutputTemplateReadOnly.Name = value.Name
            uiOutputTemplateReadOnly.CSListingCd = value.CSListingCd


            Return uiOutputTemplateReadOnly
        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TALMEBEX.Services.SystemAdministration.BusinessObjects.UIOutputTemplateReadOnly) As UIOutputTemplateController.Interface.BusinessEntities.cUIOutputTemplateReadOnly
            Dim uiOutputTemplateReadOnly As New UIOutputTemplateController.Interface.BusinessEntities.cUIOutputTemplateReadOnly

            ' Cleared first so the snapshot holds only Name and CSListingCd, each added once.
            uiOutputTemplateReadOnly.OriginalValues.Clear()


            ' The returned entity gets no ID and no change flags; those stay at the defaults its
            ' constructor gives.
            uiOutputTemplateReadOnly.Name = value.Name
            uiOutputTemplateReadOnly.OriginalValues.Add("Name", value.Name)


            uiOutputTemplateReadOnly.CSListingCd = value.CSListingCd
            uiOutputTemplateReadOnly.OriginalValues.Add("CSListingCd", value.CSListingCd)

            Return uiOutputTemplateReadOnly
        End Function

#End Region

    End Class
End Namespace
