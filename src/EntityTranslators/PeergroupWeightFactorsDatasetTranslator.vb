Imports TALMEBEX.Infrastructure.Library
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.VendorManagementController.Interface.BusinessEntities

Namespace EntityTranslators
    ''' <summary>
    ''' Carries peer-group geographies and weights, each as a current list plus a deleted list, so
    ''' four lists travel together in one entity.
    ''' </summary>
    Public Class PeergroupWeightFactorsDatasetTranslator
        Inherits EntityMapperTranslator(Of cPeergroupWeightFactorsDatasetEntity, TALMEBEX.Services.SystemAdministration.BusinessObjects.PeergroupWeightFactorsDatasetEntity)

        Private _sessionId As Guid

        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Stores the session id for the SessionID property. With the parameterless constructor,
        ''' the field stays at Guid.Empty.
        ''' </summary>
        Public Sub New(ByVal sessionId As Guid)
            MyBase.New()
            _sessionId = sessionId
        End Sub

        ''' <summary>
        ''' Overridable, so a derived translator can replace how the session id is stored or
        ''' returned.
        ''' </summary>
        Public Overridable Property SessionID() As Guid
            Get
                Return _sessionId
            End Get
            Set(ByVal value As Guid)
                _sessionId = value
            End Set
        End Property

        ''' <summary>
        ''' Turns the business entity into a new service entity. Each of the four client lists is
        ''' converted to an array and passed to service.Translate with the matching service array
        ''' type as the target.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As cPeergroupWeightFactorsDatasetEntity) As TALMEBEX.Services.SystemAdministration.BusinessObjects.PeergroupWeightFactorsDatasetEntity
            Dim result As New TALMEBEX.Services.SystemAdministration.BusinessObjects.PeergroupWeightFactorsDatasetEntity

            With result
                ' SessionID on the outgoing entity is set to Nothing, the default for its type,
                ' rather than copied from this translator's session id.
                .SessionID = Nothing
                ' If any one of the four lists is Nothing, ToArray throws and the whole
                ' translation stops. Send empty lists rather than Nothing.
                .VendorPeerGroupGeographyList = service.Translate(Of TALMEBEX.Services.SystemAdministration.BusinessObjects.VendorPeerGroupGeography())(value.cVendorPeerGroupGeographyList.ToArray)
                ' Deleted geographies are translated separately from the current ones, so the
                ' service receives the two sets apart.
                .VendorPeerGroupGeographyDeletedList = service.Translate(Of TALMEBEX.Services.SystemAdministration.BusinessObjects.VendorPeerGroupGeography())(value.cVendorPeerGroupGeographyDeletedList.ToArray)
                ' Weights use the VendorPeerGroupWeight array type. The lists are filled geography
                ' first, then weight, with current before deleted in each pair.
                .VendorPeerGroupWeightList = service.Translate(Of TALMEBEX.Services.SystemAdministration.BusinessObjects.VendorPeerGroupWeight())(value.cVendorPeerGroupWeightList.ToArray)
                ' Deleted weights travel in their own list, in the same way as deleted
                ' geographies.
                .VendorPeerGroupWeightDeletedList = service.Translate(Of TALMEBEX.Services.SystemAdministration.BusinessObjects.VendorPeerGroupWeight())(value.cVendorPeerGroupWeightDeletedList.ToArray)
            End With

            Return result

        End Function

        ''' <summary>
        ''' Works in the reverse direction from BusinessToService. It builds a new business entity
        ''' and fills its four ClientLists from the service entity's four arrays.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As TALMEBEX.Services.SystemAdministration.BusinessObjects.PeergroupWeightFactorsDatasetEntity) As cPeergroupWeightFactorsDatasetEntity
            Dim result As New cPeergroupWeightFactorsDatasetEntity

            With result
                ' The four arrays are translated one after another, and this code does not link
                ' geography and weight records. No service messages are copied on load.
                Dim VendorPeerGroupGeographyListArray() As TALMEBEX.VendorManagementController.Interface.BusinessEntities.cVendorPeerGroupGeography = service.Translate(Of TALMEBEX.VendorManagementController.Interface.BusinessEntities.cVendorPeerGroupGeography())(value.VendorPeerGroupGeographyList)
                ' Each translated array is wrapped in a new ClientList, the list type that
                ' BusinessToService later reads back with ToArray.
                .cVendorPeerGroupGeographyList = New ClientList(Of cVendorPeerGroupGeography)(VendorPeerGroupGeographyListArray)
                Dim VendorPeerGroupGeographyDeletedListArray() As TALMEBEX.VendorManagementController.Interface.BusinessEntities.cVendorPeerGroupGeography = service.Translate(Of TALMEBEX.VendorManagementController.Interface.BusinessEntities.cVendorPeerGroupGeography())(value.VendorPeerGroupGeographyDeletedList)
                ' The deleted geographies get their own ClientList, mirroring the separate deleted
                ' list sent on save.
                .cVendorPeerGroupGeographyDeletedList = New ClientList(Of cVendorPeerGroupGeography)(VendorPeerGroupGeographyDeletedListArray)
                Dim cVendorPeerGroupWeightListArray() As TALMEBEX.VendorManagementController.Interface.BusinessEntities.cVendorPeerGroupWeight = service.Translate(Of TALMEBEX.VendorManagementController.Interface.BusinessEntities.cVendorPeerGroupWeight())(value.VendorPeerGroupWeightList)
                ' Weights follow the same pattern, using the cVendorPeerGroupWeight element type.
                .cVendorPeerGroupWeightList = New ClientList(Of cVendorPeerGroupWeight)(cVendorPeerGroupWeightListArray)
                Dim cVendorPeerGroupWeightDeletedListArray() As TALMEBEX.VendorManagementController.Interface.BusinessEntities.cVendorPeerGroupWeight = service.Translate(Of TALMEBEX.VendorManagementController.Interface.BusinessEntities.cVendorPeerGroupWeight())(value.VendorPeerGroupWeightDeletedList)
                ' The deleted weights list completes the four. A round trip through both methods
                ' keeps each list in its own slot.
                .cVendorPeerGroupWeightDeletedList = New ClientList(Of cVendorPeerGroupWeight)(cVendorPeerGroupWeightDeletedListArray)
            End With

            ' A new business entity is returned on each call, holding only the four translated
            ' lists.
            Return result

        End Function

    End Class
End Namespace
