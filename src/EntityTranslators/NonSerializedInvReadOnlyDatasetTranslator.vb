' Converts a whole non-serialized inventory dataset between its business-side class and its
' service-side entity, in both directions. Each direction builds a fresh target object and hands
' two category lists, the live one and the deleted one, to the translator service. Per-category
' conversion matches NonSerializedInventoryCategoryReadonlyTranslator, whose type lists match the
' type translator, whose level lists match the level translator.
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.OperationController.Interface.BusinessEntities


Namespace EntityTranslators

    ''' <summary>
    ''' The type arguments give the business side first and the service side second, matching the
    ''' parameter and return types of the two overrides below.
    ''' </summary>
    Public Class NonSerializedInvReadOnlyDatasetTranslator
        Inherits EntityMapperTranslator(Of cNonSerializedInvReadOnlyDatasetEntity, NonSerializedInvReadOnlyDatasetEntity)

#Region "Constructor with Optional Args"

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
            Set(ByVal val As Guid)
                _sessionId = val
            End Set
        End Property

#End Region

#Region "Overriden Methods"

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cNonSerializedInvReadOnlyDatasetEntity) As NonSerializedInvReadOnlyDatasetEntity

            Dim instance As New NonSerializedInvReadOnlyDatasetEntity()
            instance.SessionID = Nothing
            ' ToArray is called on the client list before translation, so a Nothing list throws
            ' NullReferenceException before the service is reached.
            instance.NonSerializedInventoryCategoryReadonlyList = service.Translate(Of NonSerializedInventoryCategoryReadonly())(value.cNonSerializedInventoryCategoryReadonlyList.ToArray())
            ' The deleted list is translated on its own, so removed categories reach the service
            ' side next to the current ones.
            instance.NonSerializedInventoryCategoryReadonlyDeletedList = service.Translate(Of NonSerializedInventoryCategoryReadonly())(value.cNonSerializedInventoryCategoryReadonlyDeletedList.ToArray())
            Return instance

        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As NonSerializedInvReadOnlyDatasetEntity) As cNonSerializedInvReadOnlyDatasetEntity

            Dim instance As New cNonSerializedInvReadOnlyDatasetEntity()
            ' The translated array is wrapped in a new ClientList, the list type the business
            ' dataset exposes.
            instance.cNonSerializedInventoryCategoryReadonlyList = New Infrastructure.Interface.BusinessEntities.ClientList(Of cNonSerializedInventoryCategoryReadonly)(service.Translate(Of cNonSerializedInventoryCategoryReadonly())(value.NonSerializedInventoryCategoryReadonlyList))
            ' Deleted categories come back in a separate ClientList, which keeps the live/deleted
            ' split across a round trip.
            instance.cNonSerializedInventoryCategoryReadonlyDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of cNonSerializedInventoryCategoryReadonly)(service.Translate(Of cNonSerializedInventoryCategoryReadonly())(value.NonSerializedInventoryCategoryReadonlyDeletedList))
            Return instance

        End Function

#End Region
    End Class

End Namespace
