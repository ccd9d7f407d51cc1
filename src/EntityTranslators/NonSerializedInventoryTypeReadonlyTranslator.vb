' Maps one non-serialized inventory type, the middle step between category and level, between its
' business-side and service-side forms. Outbound, it copies the flags and scalar fields and sends
' both level lists through the translator service. Inbound, it copies the same scalars, records
' each in OriginalValues, and wraps the translated level arrays in new ClientLists. Its types
' match the type arrays that the category translator hands to the service.
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.OperationController.Interface.BusinessEntities


Namespace EntityTranslators

    Public Class NonSerializedInventoryTypeReadonlyTranslator
        Inherits EntityMapperTranslator(Of cNonSerializedInventoryTypeReadonly, NonSerializedInventoryTypeReadonly)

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

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cNonSerializedInventoryTypeReadonly) As NonSerializedInventoryTypeReadonly

            Dim instance As New NonSerializedInventoryTypeReadonly()
            instance.isNew = value.isNew
            instance.isChanged = value.isChanged
            instance.ID = value.ID
            ' NSIC_ID is copied as it is, and nothing here checks it against the category that
            ' holds this type.
            instance.NSIC_ID = value.NSIC_ID
            instance.Description = value.Description
            instance.DisplaySeqNr = value.DisplaySeqNr
            instance.StateIn = value.StateIn
            instance.Status = value.Status
            ' Both level lists are turned into arrays first, so each must be non-null. Deleted
            ' levels are carried separately from live ones.
            instance.NonSerializedInventoryLevelReadonlyList = service.Translate(Of NonSerializedInventoryLevelReadonly())(value.cNonSerializedInventoryLevelReadonlyList.ToArray())
            instance.NonSerializedInventoryLevelReadonlyDeletedList = service.Translate(Of NonSerializedInventoryLevelReadonly())(value.cNonSerializedInventoryLevelReadonlyDeletedList.ToArray())
            Return instance

        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As NonSerializedInventoryTypeReadonly) As cNonSerializedInventoryTypeReadonly

            Dim instance As New cNonSerializedInventoryTypeReadonly()
            ' The snapshot starts empty, so only the six scalars read here are recorded, each
            ' keyed by its property name.
            instance.OriginalValues.Clear()
            instance.ID = value.ID
            instance.OriginalValues.Add("ID", value.ID)
            instance.NSIC_ID = value.NSIC_ID
            instance.OriginalValues.Add("NSIC_ID", value.NSIC_ID)
            instance.Description = value.Description
            instance.OriginalValues.Add("Description", value.Description)
            instance.DisplaySeqNr = value.DisplaySeqNr
            instance.OriginalValues.Add("DisplaySeqNr", value.DisplaySeqNr)
            instance.StateIn = value.StateIn
            ' For example, a type arriving with StateIn s and Status t ends with both properties
            ' and with OriginalValues("StateIn") and OriginalValues("Status") holding s and t.
            instance.OriginalValues.Add("StateIn", value.StateIn)
            instance.Status = value.Status
            instance.OriginalValues.Add("Status", value.Status)
            instance.cNonSerializedInventoryLevelReadonlyList = New Infrastructure.Interface.BusinessEntities.ClientList(Of cNonSerializedInventoryLevelReadonly)(service.Translate(Of cNonSerializedInventoryLevelReadonly())(value.NonSerializedInventoryLevelReadonlyList))
            ' Deleted levels get their own ClientList, so the inbound object keeps the same
            ' live/deleted split as the outbound one.
            instance.cNonSerializedInventoryLevelReadonlyDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of cNonSerializedInventoryLevelReadonly)(service.Translate(Of cNonSerializedInventoryLevelReadonly())(value.NonSerializedInventoryLevelReadonlyDeletedList))
            Return instance

        End Function

#End Region
    End Class

End Namespace
