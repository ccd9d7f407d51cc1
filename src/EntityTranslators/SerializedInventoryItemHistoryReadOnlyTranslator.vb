' Converts one read-only history entry of a serialized inventory item between its client and
' service forms. Loading copies the key fields into OriginalValues and shows RecordedDt in local
' time, while keeping the service value in RecordedDtAsSaved. Saving compares the two to decide
' whether the saved value can be returned unchanged. The entry has no child lists.
Imports Microsoft.Practices.ObjectBuilder
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.OperationController.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports ClientServer = TALMEBEX.Services

Namespace EntityTranslators

#Region " Serialized Inventory Item History Readonly "

    Public Class SerializedInventoryItemHistoryReadOnlyTranslator : Inherits EntityMapperTranslator(Of cSerializedInventoryItemHistoryReadOnly, SerializedInventoryItemHistoryReadOnly)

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

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, _
                                                      ByVal value As cSerializedInventoryItemHistoryReadOnly) As SerializedInventoryItemHistoryReadOnly

            Dim service_entity As New SerializedInventoryItemHistoryReadOnly

            service_entity.isNew = value.isNew
            service_entity.isChanged = value.isChanged

            service_entity.ID = value.ID

            service_entity.SII_ID = value.SII_ID
            service_entity.TransactionTypeCd = value.TransactionTypeCd
            ' If RecordedDt still equals the local-time form of the saved value, the exact saved
            ' value goes back, so an unedited date skips any conversion; otherwise the edited
            ' RecordedDt is sent as it stands. Example: a saved 10:00, read as UTC on a machine
            ' two hours ahead, shows as 12:00; left at 12:00, the service gets 10:00, but changed
            ' to 13:00, it gets 13:00.
            If value.RecordedDtAsSaved.ToLocalTime().Equals(value.RecordedDt) Then
                service_entity.RecordedDt = value.RecordedDtAsSaved
            Else
                service_entity.RecordedDt = value.RecordedDt
            End If

            Return service_entity

        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, _
                                                       ByVal value As SerializedInventoryItemHistoryReadOnly) As cSerializedInventoryItemHistoryReadOnly

            Dim businessObject As New cSerializedInventoryItemHistoryReadOnly

            businessObject.OriginalValues.Clear()

            businessObject.ID = value.ID
            businessObject.OriginalValues.Add("ID", value.ID)
            businessObject.SII_ID = value.SII_ID
            businessObject.OriginalValues.Add("SII_ID", value.SII_ID)
            businessObject.TransactionTypeCd = value.TransactionTypeCd
            businessObject.OriginalValues.Add("TransactionTypeCd", value.TransactionTypeCd)
            businessObject.RecordedDt = value.RecordedDt.ToLocalTime()
            ' RecordedDtDate is the date part of the unconverted service value, not of the local
            ' one, while OriginalValues records the local RecordedDt, the same value the user
            ' sees.
            businessObject.RecordedDtAsSaved = value.RecordedDt
            businessObject.RecordedDtDate = value.RecordedDt.Date
            businessObject.OriginalValues.Add("RecordedDt", businessObject.RecordedDt)

            Return businessObject

        End Function

#End Region


    End Class 'SerializedInventoryItemHistoryReadOnlyTranslator

#End Region


End Namespace
