' Maps one non-serialized inventory category between its business-side and service-side forms.
' Going to the service, the scalar fields and the isNew/isChanged flags are copied, and both type
' lists are passed to the translator service. Coming back, each scalar is also written into the
' business object's OriginalValues under its property name, which keeps a snapshot of the values
' as received. The nested types match NonSerializedInventoryTypeReadonlyTranslator.
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.OperationController.Interface.BusinessEntities


Namespace EntityTranslators

    Public Class NonSerializedInventoryCategoryReadonlyTranslator
        Inherits EntityMapperTranslator(Of cNonSerializedInventoryCategoryReadonly, NonSerializedInventoryCategoryReadonly)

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

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cNonSerializedInventoryCategoryReadonly) As NonSerializedInventoryCategoryReadonly

            Dim instance As New NonSerializedInventoryCategoryReadonly()
            ' isNew and isChanged travel only in this direction. ServiceToBusiness never sets
            ' them, so a freshly read business object keeps whatever its constructor gives.
            instance.isNew = value.isNew
            instance.isChanged = value.isChanged
            instance.ID = value.ID
            instance.Name = value.Name
            instance.BFEquipmentIn = value.BFEquipmentIn
            instance.DisplaySeqNr = value.DisplaySeqNr
            instance.Status = value.Status
            ' ToArray on both type lists requires each to be non-null. The service converts each
            ' whole array into a service-side type array.
            instance.NonSerializedInventoryTypeReadonlyList = service.Translate(Of NonSerializedInventoryTypeReadonly())(value.cNonSerializedInventoryTypeReadonlyList.ToArray())
            instance.NonSerializedInventoryTypeReadonlyDeletedList = service.Translate(Of NonSerializedInventoryTypeReadonly())(value.cNonSerializedInventoryTypeReadonlyDeletedList.ToArray())
            Return instance

        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As NonSerializedInventoryCategoryReadonly) As cNonSerializedInventoryCategoryReadonly

            Dim instance As New cNonSerializedInventoryCategoryReadonly()
            ' Clearing first makes the snapshot reflect only this read, so the Add calls below
            ' start from an empty collection.
            instance.OriginalValues.Clear()
            instance.ID = value.ID
            ' Each Add pairs a property name with the value just assigned. For example, a category
            ' received with Status S ends with instance.Status = S and OriginalValues("Status") =
            ' S, so the two start equal.
            instance.OriginalValues.Add("ID", value.ID)
            instance.Name = value.Name
            instance.OriginalValues.Add("Name", value.Name)
            instance.BFEquipmentIn = value.BFEquipmentIn
            instance.OriginalValues.Add("BFEquipmentIn", value.BFEquipmentIn)
            instance.DisplaySeqNr = value.DisplaySeqNr
            instance.OriginalValues.Add("DisplaySeqNr", value.DisplaySeqNr)
            instance.Status = value.Status
            instance.OriginalValues.Add("Status", value.Status)
            ' Types are translated as arrays and then wrapped in new ClientList instances, the
            ' list type the business category exposes.
            instance.cNonSerializedInventoryTypeReadonlyList = New Infrastructure.Interface.BusinessEntities.ClientList(Of cNonSerializedInventoryTypeReadonly)(service.Translate(Of cNonSerializedInventoryTypeReadonly())(value.NonSerializedInventoryTypeReadonlyList))
            instance.cNonSerializedInventoryTypeReadonlyDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of cNonSerializedInventoryTypeReadonly)(service.Translate(Of cNonSerializedInventoryTypeReadonly())(value.NonSerializedInventoryTypeReadonlyDeletedList))
            Return instance

        End Function

#End Region
    End Class

End Namespace
