Imports TALMEBEX.Infrastructure.Library
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.VendorManagementController.Interface.BusinessEntities

Namespace EntityTranslators
    ''' <summary>
    ''' Carries peer-group calculation ranges as a current list and a deleted list. Each list is
    ''' translated element by element through the service.
    ''' </summary>
    Public Class PeergroupMinMaxDatasetTranslator
        Inherits EntityMapperTranslator(Of cPeergroupMinMaxDatasetEntity, TALMEBEX.Services.SystemAdministration.BusinessObjects.PeergroupMinMaxDatasetEntity)

        Private _sessionId As Guid

        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Keeps the session id for the SessionID property. With the parameterless constructor
        ''' above, the field stays at Guid.Empty, the default for a Guid.
        ''' </summary>
        Public Sub New(ByVal sessionId As Guid)
            MyBase.New()
            _sessionId = sessionId
        End Sub

        ''' <summary>
        ''' Overridable, so a derived translator can change where the session id is read from or
        ''' written to.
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
        ''' Builds a fresh service entity for sending. Each client list is copied to an array, and
        ''' that array is passed to service.Translate with the service array type as the target.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As cPeergroupMinMaxDatasetEntity) As TALMEBEX.Services.SystemAdministration.BusinessObjects.PeergroupMinMaxDatasetEntity
            Dim result As New TALMEBEX.Services.SystemAdministration.BusinessObjects.PeergroupMinMaxDatasetEntity

            With result
                ' The outgoing SessionID is set to Nothing, which is the default for its type. It
                ' is not taken from this translator's session id.
                .SessionID = Nothing
                ' A Nothing list throws at ToArray, so both lists must exist, even when empty.
                .VendorPeerGroupCalcRangeList = service.Translate(Of TALMEBEX.Services.SystemAdministration.BusinessObjects.VendorPeerGroupCalcRange())(value.cVendorPeerGroupCalcRangeList.ToArray)
                ' The deleted list goes through the same translation, so ranges removed on the
                ' client reach the service next to the current ones.
                .VendorPeerGroupCalcRangeDeletedList = service.Translate(Of TALMEBEX.Services.SystemAdministration.BusinessObjects.VendorPeerGroupCalcRange())(value.cVendorPeerGroupCalcRangeDeletedList.ToArray)
            End With

            Return result

        End Function

        ''' <summary>
        ''' Works in the reverse direction from BusinessToService. Each service array is translated
        ''' to the client element type and wrapped in a new ClientList on a new business entity.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As TALMEBEX.Services.SystemAdministration.BusinessObjects.PeergroupMinMaxDatasetEntity) As cPeergroupMinMaxDatasetEntity
            Dim result As New cPeergroupMinMaxDatasetEntity

            With result
                ' Unlike the institution dataset, this load copies no service messages. Only the
                ' two range lists are filled.
                Dim cVendorPeerGroupCalcRangeListArray() As TALMEBEX.VendorManagementController.Interface.BusinessEntities.cVendorPeerGroupCalcRange = service.Translate(Of TALMEBEX.VendorManagementController.Interface.BusinessEntities.cVendorPeerGroupCalcRange())(value.VendorPeerGroupCalcRangeList)
                ' Wrapping the translated array in a ClientList gives the business entity the list
                ' type that BusinessToService later reads back with ToArray.
                .cVendorPeerGroupCalcRangeList = New ClientList(Of cVendorPeerGroupCalcRange)(cVendorPeerGroupCalcRangeListArray)
                Dim cVendorPeerGroupCalcRangeDeletedListArray() As TALMEBEX.VendorManagementController.Interface.BusinessEntities.cVendorPeerGroupCalcRange = service.Translate(Of TALMEBEX.VendorManagementController.Interface.BusinessEntities.cVendorPeerGroupCalcRange())(value.VendorPeerGroupCalcRangeDeletedList)
                ' The deleted ranges are kept in their own list, mirroring the separate deleted
                ' list that BusinessToService sends.
                .cVendorPeerGroupCalcRangeDeletedList = New ClientList(Of cVendorPeerGroupCalcRange)(cVendorPeerGroupCalcRangeDeletedListArray)
            End With

            ' The caller receives a new business entity on every call, holding only the two range
            ' lists.
            Return result

        End Function

    End Class
End Namespace
