' Converts a dataset of read-only output templates between cUIOutputTemplateDatasetEntity and
' UIOutputTemplateDatasetEntity. The dataset carries a session ID and two lists, the current
' templates and the deleted templates, and nothing else. Each list goes element by element through
' the IEntityTranslatorService for the UIOutputTemplateReadOnly pair that
' UIOutputTemplateReadOnlyTranslator maps. On the way back, the arrays are wrapped in ClientList
' instances. Neither direction keeps an OriginalValues snapshot or copies change flags at the
' dataset level.
Imports TALMEBEX.Infrastructure.Interface.Services
Namespace EntityTranslators
    Public Class UIOutputTemplateDatasetTranslator
        Inherits TALMEBEX.Infrastructure.Library.EntityTranslators.EntityMapperTranslator(Of _
            TALMEBEX.UIOutputTemplateController.Interface.BusinessEntities.cUIOutputTemplateDatasetEntity, _
            TALMEBEX.Services.SystemAdministration.BusinessObjects.UIOutputTemplateDatasetEntity)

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
        ''' Builds a new service dataset on each call; the entity's lists are read and not modified.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As UIOutputTemplateController.Interface.BusinessEntities.cUIOutputTemplateDatasetEntity) As TALMEBEX.Services.SystemAdministration.BusinessObjects.UIOutputTemplateDatasetEntity
            Dim uiOutputTemplateDatasetEntity As New TALMEBEX.Services.SystemAdministration.BusinessObjects.UIOutputTemplateDatasetEntity

            ' The outgoing SessionID is set to Nothing, which in Visual Basic gives the default
            ' value of its type.
            uiOutputTemplateDatasetEntity.SessionID = Nothing
            ' ToArray gives the service one array per list, so each list is converted in a single
            ' Translate call; a list that is Nothing fails here, before any template is converted.
            uiOutputTemplateDatasetEntity.UIOutputTemplateReadOnlyList = service.Translate(Of TALMEBEX.Services.SystemAdministration.BusinessObjects.UIOutputTemplateReadOnly())(value.cUIOutputTemplateReadOnlyList.ToArray())
            uiOutputTemplateDatasetEntity.UIOutputTemplateReadOnlyDeletedList = service.Translate(Of TALMEBEX.Services.SystemAdministration.BusinessObjects.UIOutputTemplateReadOnly())(value.cUIOutputTemplateReadOnlyDeletedList.ToArray())

            Return uiOutputTemplateDatasetEntity
        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TALMEBEX.Services.SystemAdministration.BusinessObjects.UIOutputTemplateDatasetEntity) As UIOutputTemplateController.Interface.BusinessEntities.cUIOutputTemplateDatasetEntity
            Dim cUIOutputTemplateDatasetEntity As New UIOutputTemplateController.Interface.BusinessEntities.cUIOutputTemplateDatasetEntity

            ' Each template is converted by whatever translator the service holds for the
            ' UIOutputTemplateReadOnly pair, and the resulting array is wrapped in a new
            ' ClientList.
            Dim cUIOutputTemplateReadOnlyList = service.Translate(Of UIOutputTemplateController.Interface.BusinessEntities.cUIOutputTemplateReadOnly())(value.UIOutputTemplateReadOnlyList)
            cUIOutputTemplateDatasetEntity.cUIOutputTemplateReadOnlyList = New Infrastructure.Interface.BusinessEntities.ClientList(Of _
                UIOutputTemplateController.Interface.BusinessEntities.cUIOutputTemplateReadOnly)(cUIOutputTemplateReadOnlyList)

            ' The deleted list goes through the same steps separately, so its entries never mix
            ' with the current list.
            Dim cUIOutputTemplateReadOnlyDeletedList = service.Translate(Of UIOutputTemplateController.Interface.BusinessEntities.cUIOutputTemplateReadOnly())(value.UIOutputTemplateReadOnlyDeletedList)
            cUIOutputTemplateDatasetEntity.cUIOutputTemplateReadOnlyDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of _
                UIOutputTemplateController.Interface.BusinessEntities.cUIOutputTemplateReadOnly)(cUIOutputTemplateReadOnlyDeletedList)

            Return cUIOutputTemplateDatasetEntity
        End Function

#End Region

    End Class
End Namespace
