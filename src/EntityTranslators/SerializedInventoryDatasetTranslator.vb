' Converts the top-level serialized inventory dataset between its client and service forms. The
' dataset carries no fields of its own besides its current and deleted category lists. It hands
' those lists to the IEntityTranslatorService, so each category goes through its registered
' translator and, from there, on to its types.
Imports Microsoft.Practices.ObjectBuilder
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.OperationController.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports ClientServer = TALMEBEX.Services

Namespace EntityTranslators

#Region " Serialized Inventory Dataset "

    Public Class SerializedInventoryDatasetTranslator : Inherits EntityMapperTranslator(Of cSerializedInventoryDatasetEntity, SerializedInventoryDatasetEntity)

#Region " Members "

        Dim _sessionId As Guid

#End Region

#Region " Constructor "

        Public Sub New()
            ' Prevent the parameterless constructor from being hidden.
        End Sub

        Public Sub New(ByVal sessionId As Guid)
            _sessionId = sessionId
        End Sub

#End Region

#Region " Properties "

        Public Overridable Property SessionID() As Guid
            Get
                Return _sessionId
            End Get
            Set(ByVal value As Guid)
                _sessionId = value
            End Set
        End Property

#End Region

#Region " Methods "

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, _
                                                       ByVal value As cSerializedInventoryDatasetEntity) As SerializedInventoryDatasetEntity
            Dim service_entity As New SerializedInventoryDatasetEntity

            ' The outgoing entity always leaves with SessionID set to Nothing, whatever this
            ' translator's own SessionID holds.
            service_entity.SessionID = Nothing

            ' Each list is copied to an array and translated per category; passing the deleted
            ' categories separately keeps removals apart from the current ones on the service
            ' side.
            service_entity.SerializedInventoryCategoryList = service.Translate(Of SerializedInventoryCategory())(value.cSerializedInventoryCategoryList.ToArray)
            service_entity.SerializedInventoryCategoryDeletedList = service.Translate(Of SerializedInventoryCategory())(value.cSerializedInventoryCategoryDeletedList.ToArray)

            Return service_entity

        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, _
                                                       ByVal value As SerializedInventoryDatasetEntity) As cSerializedInventoryDatasetEntity

            Dim businessObject As New cSerializedInventoryDatasetEntity

            ' Coming back, the translated category arrays are wrapped in fresh ClientList
            ' instances for the business object, and no other state is set on it.
            businessObject.cSerializedInventoryCategoryList = New ClientList(Of cSerializedInventoryCategory)(service.Translate(Of cSerializedInventoryCategory())(value.SerializedInventoryCategoryList))
            businessObject.cSerializedInventoryCategoryDeletedList = New ClientList(Of cSerializedInventoryCategory)(service.Translate(Of cSerializedInventoryCategory())(value.SerializedInventoryCategoryDeletedList))

            Return businessObject

        End Function

#End Region


    End Class 'SerializedInventoryDatasetTranslator

#End Region

End Namespace
