' Converts a read-only serialized inventory item, together with its history entries, between
' client and service forms. Fields are copied one to one and recorded in OriginalValues on load,
' and RecordedDt follows the same round trip as the history translator: local time for display,
' saved value kept for comparison. Current and deleted history entries are passed to the
' IEntityTranslatorService, which converts each one through its registered translator.
Imports Microsoft.Practices.ObjectBuilder
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.OperationController.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports ClientServer = TALMEBEX.Services

Namespace EntityTranslators

#Region " Serialized Inventory Item Readonly "

    Public Class SerializedInventoryItemReadOnlyTranslator : Inherits EntityMapperTranslator(Of cSerializedInventoryItemReadOnly, SerializedInventoryItemReadOnly)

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
        ''' Only the isNew and isChanged flags and the fields below are copied; no audit fields are
        ''' stamped for this entity, so StfpID does not enter the result.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, _
                                                      ByVal value As cSerializedInventoryItemReadOnly) As SerializedInventoryItemReadOnly

            Dim service_entity As New SerializedInventoryItemReadOnly

            service_entity.isNew = value.isNew
            service_entity.isChanged = value.isChanged

            service_entity.ID = value.ID

            service_entity.LA_ID = value.LA_ID
            service_entity.Cln_ID = value.Cln_ID
            service_entity.SIT_ID = value.SIT_ID
            service_entity.ProductSerialNr = value.ProductSerialNr
            service_entity.InventoryNr = value.InventoryNr
            service_entity.RentalCompany = value.RentalCompany
            service_entity.Description = value.Description
            ' An unedited RecordedDt, one still equal to the saved value in local time, goes back
            ' as the exact saved value, while an edited one is sent as entered. With a saved 08:00
            ' on a machine one hour ahead, the display is 09:00; keeping 09:00 sends 08:00, and
            ' entering 09:30 sends 09:30.
            If value.RecordedDtAsSaved.ToLocalTime().Equals(value.RecordedDt) Then
                service_entity.RecordedDt = value.RecordedDtAsSaved
            Else
                service_entity.RecordedDt = value.RecordedDt
            End If

            ' Both history lists become arrays translated per entry, so entries removed on the
            ' client reach the service in their own deleted list.
            service_entity.SerializedInventoryItemHistoryReadOnlyList = service.Translate(Of SerializedInventoryItemHistoryReadOnly())(value.cSerializedInventoryItemHistoryReadOnlyList.ToArray)
            service_entity.SerializedInventoryItemHistoryReadOnlyDeletedList = service.Translate(Of SerializedInventoryItemHistoryReadOnly())(value.cSerializedInventoryItemHistoryReadOnlyDeletedList.ToArray)

            Return service_entity

        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, _
                                                       ByVal value As SerializedInventoryItemReadOnly) As cSerializedInventoryItemReadOnly

            Dim businessObject As New cSerializedInventoryItemReadOnly

            ' Cleared first so OriginalValues holds only this load's values, keyed by the property
            ' name each was read into.
            businessObject.OriginalValues.Clear()

            businessObject.ID = value.ID
            businessObject.OriginalValues.Add("ID", value.ID)
            businessObject.LA_ID = value.LA_ID
            businessObject.OriginalValues.Add("LA_ID", value.LA_ID)
            businessObject.Cln_ID = value.Cln_ID
            businessObject.OriginalValues.Add("Cln_ID", value.Cln_ID)
            businessObject.SIT_ID = value.SIT_ID
            businessObject.OriginalValues.Add("SIT_ID", value.SIT_ID)
            businessObject.ProductSerialNr = value.ProductSerialNr
            businessObject.OriginalValues.Add("ProductSerialNr", value.ProductSerialNr)
            businessObject.InventoryNr = value.InventoryNr
            businessObject.OriginalValues.Add("InventoryNr", value.InventoryNr)
            businessObject.RentalCompany = value.RentalCompany
            businessObject.OriginalValues.Add("RentalCompany", value.RentalCompany)
            businessObject.Description = value.Description
            businessObject.OriginalValues.Add("Description", value.Description)
            ' RecordedDt is converted to local time for display, RecordedDtAsSaved keeps the
            ' service value for the save comparison, and RecordedDtDate takes the date part of
            ' that unconverted value.
            businessObject.RecordedDt = value.RecordedDt.ToLocalTime()
            businessObject.RecordedDtAsSaved = value.RecordedDt
            businessObject.RecordedDtDate = value.RecordedDt.Date
            businessObject.OriginalValues.Add("RecordedDt", businessObject.RecordedDt)

            ' History entries come back from the service as arrays and are wrapped in new
            ' ClientList instances.
            businessObject.cSerializedInventoryItemHistoryReadOnlyList = New ClientList(Of cSerializedInventoryItemHistoryReadOnly)(service.Translate(Of cSerializedInventoryItemHistoryReadOnly())(value.SerializedInventoryItemHistoryReadOnlyList))
            businessObject.cSerializedInventoryItemHistoryReadOnlyDeletedList = New ClientList(Of cSerializedInventoryItemHistoryReadOnly)(service.Translate(Of cSerializedInventoryItemHistoryReadOnly())(value.SerializedInventoryItemHistoryReadOnlyDeletedList))

            Return businessObject

        End Function

#End Region


    End Class 'SerializedInventoryItemReadOnlyTranslator

#End Region


End Namespace
