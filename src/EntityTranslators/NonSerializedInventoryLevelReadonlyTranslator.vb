' Maps one non-serialized inventory level between its business-side and service-side forms. The
' level is the leaf of the category-type-level chain and has no child lists. Outbound, the flags
' and the four ID fields are copied. Inbound, the same ID fields are copied and each is recorded
' in OriginalValues.
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.OperationController.Interface.BusinessEntities


Namespace EntityTranslators

    Public Class NonSerializedInventoryLevelReadonlyTranslator
        Inherits EntityMapperTranslator(Of cNonSerializedInventoryLevelReadonly, NonSerializedInventoryLevelReadonly)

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

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cNonSerializedInventoryLevelReadonly) As NonSerializedInventoryLevelReadonly

            Dim instance As New NonSerializedInventoryLevelReadonly()
            ' The flags go outward only, because the inbound method leaves them as the new
            ' business object sets them.
            instance.isNew = value.isNew
            instance.isChanged = value.isChanged
            instance.ID = value.ID
            instance.LA_ID = value.LA_ID
            instance.Cln_ID = value.Cln_ID
            instance.NSIT_ID = value.NSIT_ID
            Return instance

        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As NonSerializedInventoryLevelReadonly) As cNonSerializedInventoryLevelReadonly

            Dim instance As New cNonSerializedInventoryLevelReadonly()
            ' OriginalValues is emptied before the four entries are added, so after this method it
            ' holds the entries ID, LA_ID, Cln_ID and NSIT_ID from this read.
            instance.OriginalValues.Clear()
            instance.ID = value.ID
            ' The keys are literal property names. Renaming a property means changing its string
            ' key here too, or the snapshot entry keeps the old name.
            instance.OriginalValues.Add("ID", value.ID)
            instance.LA_ID = value.LA_ID
            instance.OriginalValues.Add("LA_ID", value.LA_ID)
            instance.Cln_ID = value.Cln_ID
            instance.OriginalValues.Add("Cln_ID", value.Cln_ID)
            instance.NSIT_ID = value.NSIT_ID
            instance.OriginalValues.Add("NSIT_ID", value.NSIT_ID)
            Return instance

        End Function

#End Region
    End Class

End Namespace
