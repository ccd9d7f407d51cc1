' Maps one serialized inventory category between its business-side and service-side forms, field
' for field like the non-serialized category translator but with serialized type lists. Outbound,
' it copies the flags and scalars and translates both type lists through the translator service.
' Inbound, it sets the scalars, logs each in OriginalValues, and wraps the translated type arrays
' in new ClientLists.
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.OperationController.Interface.BusinessEntities


Namespace EntityTranslators

    Public Class SerializedInventoryCategoryReadOnlyTranslator
        Inherits EntityMapperTranslator(Of cSerializedInventoryCategoryReadOnly, SerializedInventoryCategoryReadOnly)

#Region "Constructor with Optional Args"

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
            Set(ByVal val As Guid)
                _stfpId = val
            End Set
        End Property

#End Region

#Region "Overriden Methods"

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cSerializedInventoryCategoryReadOnly) As SerializedInventoryCategoryReadOnly

            Dim instance As New SerializedInventoryCategoryReadOnly()
            ' isNew and isChanged are carried to the service only, because the inbound method
            ' never assigns them.
            instance.isNew = value.isNew
            instance.isChanged = value.isChanged
            instance.ID = value.ID
            instance.Name = value.Name
            instance.BFEquipmentIn = value.BFEquipmentIn
            instance.DisplaySeqNr = value.DisplaySeqNr
            instance.Status = value.Status
            ' The live and deleted type lists are converted separately with ToArray, so both must
            ' be non-null. The service turns each into a SerializedInventoryTypeReadOnly array.
            instance.SerializedInventoryTypeReadOnlyList = service.Translate(Of SerializedInventoryTypeReadOnly())(value.cSerializedInventoryTypeReadOnlyList.ToArray())
            instance.SerializedInventoryTypeReadOnlyDeletedList = service.Translate(Of SerializedInventoryTypeReadOnly())(value.cSerializedInventoryTypeReadOnlyDeletedList.ToArray())
            Return instance

        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As SerializedInventoryCategoryReadOnly) As cSerializedInventoryCategoryReadOnly

            Dim instance As New cSerializedInventoryCategoryReadOnly()
            ' The collection is cleared before any entry is added, so it ends holding ID, Name,
            ' BFEquipmentIn, DisplaySeqNr and Status from this read.
            instance.OriginalValues.Clear()
            instance.ID = value.ID
            ' Each value is assigned first and then recorded under the same name, so the property
            ' and the snapshot start equal. For example, a category with DisplaySeqNr n gets both
            ' DisplaySeqNr and OriginalValues("DisplaySeqNr") set to n.
            instance.OriginalValues.Add("ID", value.ID)
            instance.Name = value.Name
            instance.OriginalValues.Add("Name", value.Name)
            instance.BFEquipmentIn = value.BFEquipmentIn
            instance.OriginalValues.Add("BFEquipmentIn", value.BFEquipmentIn)
            instance.DisplaySeqNr = value.DisplaySeqNr
            instance.OriginalValues.Add("DisplaySeqNr", value.DisplaySeqNr)
            instance.Status = value.Status
            instance.OriginalValues.Add("Status", value.Status)
            ' The translated type arrays are wrapped in new ClientList objects, the list type the
            ' business category exposes. The deleted list is handled the same way on the next
            ' line.
            instance.cSerializedInventoryTypeReadOnlyList = New Infrastructure.Interface.BusinessEntities.ClientList(Of cSerializedInventoryTypeReadOnly)(service.Translate(Of cSerializedInventoryTypeReadOnly())(value.SerializedInventoryTypeReadOnlyList))
            instance.cSerializedInventoryTypeReadOnlyDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of cSerializedInventoryTypeReadOnly)(service.Translate(Of cSerializedInventoryTypeReadOnly())(value.SerializedInventoryTypeReadOnlyDeletedList))
            Return instance

        End Function

#End Region
    End Class

End Namespace
