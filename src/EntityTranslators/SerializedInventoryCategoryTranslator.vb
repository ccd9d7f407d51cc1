' Converts a serialized inventory category between its client business object and its service
' entity in both directions, through the two overrides that EntityMapperTranslator calls. Toward
' the service, it stamps the insert and modify audit fields with StfpID and the current UTC time,
' according to the isNew and isChanged flags. Back from the service, it copies the fields, records
' each loaded value in OriginalValues and adds local-time display values. Current and deleted
' child types are converted through the IEntityTranslatorService.
Imports Microsoft.Practices.ObjectBuilder
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.OperationController.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports ClientServer = TALMEBEX.Services

Namespace EntityTranslators

#Region " Serialized Inventory Category "

    Public Class SerializedInventoryCategoryTranslator : Inherits EntityMapperTranslator(Of cSerializedInventoryCategory, SerializedInventoryCategory)

#Region " Members "

        ''' <summary>
        ''' Identifier stamped into the audit fields of new or changed categories; set it through
        ''' the second constructor or the StfpID property before translating.
        ''' </summary>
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

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, _
                                                      ByVal value As cSerializedInventoryCategory) As SerializedInventoryCategory

            Dim service_entity As New SerializedInventoryCategory

            service_entity.isNew = value.isNew
            service_entity.isChanged = value.isChanged

            service_entity.ID = value.ID

            service_entity.Name = value.Name
            service_entity.BFEquipmentIn = value.BFEquipmentIn
            service_entity.DisplaySeqNr = value.DisplaySeqNr
            service_entity.Status = value.Status

            ' A new record takes StfpID and DateTime.UtcNow as its insert stamp, while an existing
            ' one keeps the insert values it was loaded with.
            If value.isNew Then
                service_entity.InsertStfpID = Me.StfpID
            Else
                service_entity.InsertStfpID = value.InsertStfpID
            End If

            If value.isNew Then
                service_entity.InsertDt = DateTime.UtcNow

            Else
                service_entity.InsertDt = value.InsertDt
            End If

            ' Modify stamps are refreshed when the record is new or changed. Example: with isNew
            ' False and isChanged True, the loaded InsertStfpID and InsertDt are kept but StfpID
            ' and UtcNow go into the modify pair; with both flags False, all four audit values
            ' pass through as loaded.
            If value.isChanged Or value.isNew Then
                service_entity.ModifyStfpID = Me.StfpID
            Else
                service_entity.ModifyStfpID = value.ModifyStfpID
            End If

            If value.isChanged Or value.isNew Then
                service_entity.ModifyDt = DateTime.UtcNow
            Else
                service_entity.ModifyDt = value.ModifyDt
            End If

            ' Child lists are copied to arrays and translated item by item by the service, and
            ' deleted types travel in their own list so removals reach the service entity.
            service_entity.SerializedInventoryTypeList = service.Translate(Of SerializedInventoryType())(value.cSerializedInventoryTypeList.ToArray)
            service_entity.SerializedInventoryTypeDeletedList = service.Translate(Of SerializedInventoryType())(value.cSerializedInventoryTypeDeletedList.ToArray)

            Return service_entity

        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, _
                                                       ByVal value As SerializedInventoryCategory) As cSerializedInventoryCategory

            Dim businessObject As New cSerializedInventoryCategory

            ' Cleared first so OriginalValues holds only the values loaded below, keyed by
            ' property name.
            businessObject.OriginalValues.Clear()

            businessObject.ID = value.ID
            businessObject.OriginalValues.Add("ID", value.ID)
            businessObject.Name = value.Name
            businessObject.OriginalValues.Add("Name", value.Name)
            businessObject.BFEquipmentIn = value.BFEquipmentIn
            businessObject.OriginalValues.Add("BFEquipmentIn", value.BFEquipmentIn)
            businessObject.DisplaySeqNr = value.DisplaySeqNr
            businessObject.OriginalValues.Add("DisplaySeqNr", value.DisplaySeqNr)
            businessObject.Status = value.Status
            businessObject.OriginalValues.Add("Status", value.Status)


            businessObject.InsertStfpID = value.InsertStfpID
            businessObject.OriginalValues.Add("InsertStfpID", value.InsertStfpID)
            businessObject.InsertDt = value.InsertDt
            businessObject.OriginalValues.Add("InsertDt", value.InsertDt)
            ' InsertDt keeps the service value and LocalInsertDt a local-time copy for display,
            ' which is not tracked in OriginalValues.
            businessObject.LocalInsertDt = value.InsertDt.ToLocalTime()


            businessObject.ModifyStfpID = value.ModifyStfpID
            businessObject.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
            businessObject.ModifiedUserName = String.Empty
            businessObject.ModifyDt = value.ModifyDt
            businessObject.OriginalValues.Add("ModifyDt", value.ModifyDt)
            ' ModifiedDate is text built from the stored ModifyDt, not the local one, so near
            ' midnight it can show a different day than LocalModifiedDt; the "/" in the pattern is
            ' replaced by the current culture's date separator.
            businessObject.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
            businessObject.LocalModifiedDt = value.ModifyDt.ToLocalTime()

            ' Service arrays come back as cSerializedInventoryType objects wrapped in new
            ' ClientList instances.
            businessObject.cSerializedInventoryTypeList = New ClientList(Of cSerializedInventoryType)(service.Translate(Of cSerializedInventoryType())(value.SerializedInventoryTypeList))
            businessObject.cSerializedInventoryTypeDeletedList = New ClientList(Of cSerializedInventoryType)(service.Translate(Of cSerializedInventoryType())(value.SerializedInventoryTypeDeletedList))

            Return businessObject

        End Function

#End Region


    End Class 'SerializedInventoryCategoryTranslator

#End Region

End Namespace
