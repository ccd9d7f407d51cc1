' Converts a read-only serialized inventory type, with the read-only items it holds, between
' client and service forms. Scalar fields are copied straight across, and each loaded value is
' also stored in OriginalValues. The current and deleted item lists go through the
' IEntityTranslatorService, whose item translator in turn converts each item's history. No dates
' or audit stamps are handled at this level.
Imports Microsoft.Practices.ObjectBuilder
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.OperationController.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports ClientServer = TALMEBEX.Services

Namespace EntityTranslators

#Region " Serialized Inventory Type Readonly "

    Public Class SerializedInventoryTypeReadOnlyTranslator : Inherits EntityMapperTranslator(Of cSerializedInventoryTypeReadOnly, SerializedInventoryTypeReadOnly)

#Region " Members "

        Dim _stfpId As Guid

#End Region

#Region " Constructor "

        Public Sub New()
            ' Prevent the parameterless constructor from being hidden.
        End Sub

        Public Sub New(ByVal stfpId As Guid)
            _stfpId = stfpId
        End Sub

#End Region

#Region " Properties "

        Public Overridable Property StfpID() As Guid
            Get
                Return _stfpId
            End Get
            Set(ByVal value As Guid)
                _stfpId = value
            End Set
        End Property

#End Region

#Region " Methods "

        ''' <summary>
        ''' Copies isNew and isChanged unchanged; unlike the category translator, it sets no insert
        ''' or modify fields, so StfpID has no effect on the result.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, _
                                                      ByVal value As cSerializedInventoryTypeReadOnly) As SerializedInventoryTypeReadOnly

            Dim service_entity As New SerializedInventoryTypeReadOnly

            service_entity.isNew = value.isNew
            service_entity.isChanged = value.isChanged

            service_entity.ID = value.ID

            service_entity.SIC_ID = value.SIC_ID
            service_entity.Description = value.Description
            service_entity.DisplaySeqNr = value.DisplaySeqNr
            service_entity.Status = value.Status

            ' Item lists are converted to arrays for the service, and each item's own translator,
            ' reached through the service, carries its history lists along.
            service_entity.SerializedInventoryItemReadOnlyList = service.Translate(Of SerializedInventoryItemReadOnly())(value.cSerializedInventoryItemReadOnlyList.ToArray)
            service_entity.SerializedInventoryItemReadOnlyDeletedList = service.Translate(Of SerializedInventoryItemReadOnly())(value.cSerializedInventoryItemReadOnlyDeletedList.ToArray)

            Return service_entity

        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, _
                                                       ByVal value As SerializedInventoryTypeReadOnly) As cSerializedInventoryTypeReadOnly

            Dim businessObject As New cSerializedInventoryTypeReadOnly

            ' Clearing first keeps OriginalValues limited to the five values loaded below: ID,
            ' SIC_ID, Description, DisplaySeqNr and Status.
            businessObject.OriginalValues.Clear()

            businessObject.ID = value.ID
            businessObject.OriginalValues.Add("ID", value.ID)
            businessObject.SIC_ID = value.SIC_ID
            businessObject.OriginalValues.Add("SIC_ID", value.SIC_ID)
            businessObject.Description = value.Description
            businessObject.OriginalValues.Add("Description", value.Description)
            businessObject.DisplaySeqNr = value.DisplaySeqNr
            businessObject.OriginalValues.Add("DisplaySeqNr", value.DisplaySeqNr)
            businessObject.Status = value.Status
            businessObject.OriginalValues.Add("Status", value.Status)

            ' Translated item arrays are wrapped in new ClientList instances; the child items fill
            ' their own OriginalValues in their own translator, not here.
            businessObject.cSerializedInventoryItemReadOnlyList = New ClientList(Of cSerializedInventoryItemReadOnly)(service.Translate(Of cSerializedInventoryItemReadOnly())(value.SerializedInventoryItemReadOnlyList))
            businessObject.cSerializedInventoryItemReadOnlyDeletedList = New ClientList(Of cSerializedInventoryItemReadOnly)(service.Translate(Of cSerializedInventoryItemReadOnly())(value.SerializedInventoryItemReadOnlyDeletedList))

            Return businessObject

        End Function

#End Region


    End Class 'SerializedInventoryTypeReadOnlyTranslator

#End Region


End Namespace
