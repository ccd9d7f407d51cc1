' Converts serialized inventory types, and the read-only serialized inventory category dataset,
' between client and service forms. SerializedInventoryTypeTranslator fills the audit fields on
' the way to the service, stamping the configured StfpID and the current UTC time according to the
' item's isNew and isChanged flags. On the way back it records every stored field in
' OriginalValues and derives local-time and display values. SerializedInvReadOnlyDatasetTranslator
' only moves its category lists through the translator service, sends its own SessionID out, and
' brings service messages back as a client list.
Imports TALMEBEX.CacheConfigController.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.BaseViewControllers
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.OperationController.Interface.BusinessEntities
Imports TALMEBEX.Services.Base.BusinessObjects
Imports TALMEBEX.Services.Base
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports Microsoft.VisualBasic
Namespace EntityTranslators


    ''' <summary>
    ''' Translation class for Business entity type cSerializedInventoryType to Service Type SerializedInventoryType
    ''' </summary>
    Public Class SerializedInventoryTypeTranslator
        Inherits EntityMapperTranslator(Of cSerializedInventoryType, SerializedInventoryType) 'Should be same as Client Class

        ''' <summary>
        ''' Identifier written into the insert and modify audit fields of new or changed items. It
        ''' must be set before such items are translated, since it is the value stamped.
        ''' </summary>
        Private _stfpId As System.Guid
#Region "Constructors"
        Public Sub New()
        End Sub

        Public Sub New(ByVal stfpId As System.Guid)
            _stfpId = stfpId
        End Sub
#End Region

#Region "Properties"

        Public Overridable Property StfpID() As System.Guid
            Get
                Return _stfpId
            End Get
            Set(ByVal value As System.Guid)
                _stfpId = value
            End Set
        End Property

#End Region


        ''' <summary>
        ''' Copies the editable fields and both flags, then chooses each audit field from the flags.
        ''' Example: a new item gets InsertStfpID and ModifyStfpID equal to StfpID, and both dates
        ''' from UtcNow. A changed existing item keeps its insert fields and gets fresh modify
        ''' fields. An item with neither flag passes all four audit fields through unchanged.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cSerializedInventoryType) As SerializedInventoryType


            Dim returnValue As New SerializedInventoryType
            returnValue.isNew = value.isNew
            returnValue.isChanged = value.isChanged
            returnValue.ID = value.ID
            returnValue.SIC_ID = value.SIC_ID
            returnValue.Description = value.Description
            returnValue.DisplaySeqNr = value.DisplaySeqNr
            returnValue.Status = value.Status
            If value.isNew Then
                returnValue.InsertStfpID = Me.StfpID
            Else
                returnValue.InsertStfpID = value.InsertStfpID
            End If
            If value.isNew Then
                ' UtcNow is read here and read again for ModifyDt below, so on a new item the two
                ' stamps can differ by a small amount.
                returnValue.InsertDt = Global.System.DateTime.UtcNow
            Else
                returnValue.InsertDt = value.InsertDt
            End If
            ' Or evaluates both flags. A new item counts as modified too, so its modify user
            ' matches its insert user.
            If value.isChanged Or value.isNew Then
                returnValue.ModifyStfpID = Me.StfpID
            Else
                returnValue.ModifyStfpID = value.ModifyStfpID
            End If
            If value.isChanged Or value.isNew Then
                returnValue.ModifyDt = Global.System.DateTime.UtcNow
            Else
                returnValue.ModifyDt = value.ModifyDt
            End If
            Return returnValue
        End Function

        ''' <summary>
        ''' Builds a client item from a service item and records each stored field in OriginalValues
        ''' under its property name. isNew and isChanged are not set here and stay at the new
        ''' object's defaults.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As SerializedInventoryType) As cSerializedInventoryType

            Dim returnValue As New cSerializedInventoryType
            ' Clearing first means the record holds only the values added below from this service
            ' item.
            returnValue.OriginalValues.Clear()
            returnValue.ID = value.ID
            returnValue.OriginalValues.Add("ID", value.ID)
            returnValue.SIC_ID = value.SIC_ID
            returnValue.OriginalValues.Add("SIC_ID", value.SIC_ID)
            returnValue.Description = value.Description
            returnValue.OriginalValues.Add("Description", value.Description)
            returnValue.DisplaySeqNr = value.DisplaySeqNr
            returnValue.OriginalValues.Add("DisplaySeqNr", value.DisplaySeqNr)
            returnValue.Status = value.Status
            returnValue.OriginalValues.Add("Status", value.Status)
            returnValue.InsertStfpID = value.InsertStfpID
            returnValue.OriginalValues.Add("InsertStfpID", value.InsertStfpID)
            returnValue.InsertDt = value.InsertDt
            returnValue.OriginalValues.Add("InsertDt", value.InsertDt)
            ' ToLocalTime treats a DateTime of unspecified kind as UTC, which fits the UTC values
            ' stamped by BusinessToService. Derived local values are not added to OriginalValues.
            returnValue.LocalInsertDt = value.InsertDt.ToLocalTime()
            returnValue.ModifyStfpID = value.ModifyStfpID
            returnValue.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
            ' The user name is not resolved here; it starts as an empty string.
            returnValue.ModifiedUserName = String.Empty
            returnValue.ModifyDt = value.ModifyDt
            returnValue.OriginalValues.Add("ModifyDt", value.ModifyDt)
            ' Formats the UTC ModifyDt, not the local value, so near midnight this text can show a
            ' different day from LocalModifiedDt. The slash in the format is replaced by the
            ' current culture's date separator.
            returnValue.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
            returnValue.LocalModifiedDt = value.ModifyDt.ToLocalTime()
            Return returnValue
        End Function

    End Class


    ''' <summary>
    ''' Translation class for Business entity type cSerializedInvReadOnlyDatasetEntity to Service Type SerializedInvReadOnlyDatasetEntity
    ''' </summary>
    Public Class SerializedInvReadOnlyDatasetTranslator
        Inherits EntityMapperTranslator(Of cSerializedInvReadOnlyDatasetEntity, SerializedInvReadOnlyDatasetEntity) 'Should be same as Client Class

        ''' <summary>
        ''' Session identifier copied into each service dataset that BusinessToService builds.
        ''' </summary>
        Private _sessionId As System.Guid
#Region "Constructors"
        Public Sub New()
        End Sub

        Public Sub New(ByVal sessionId As System.Guid)
            _sessionId = sessionId
        End Sub
#End Region

#Region "Properties"

        Public Overridable Property SessionID() As System.Guid
            Get
                Return _sessionId
            End Get
            Set(ByVal value As System.Guid)
                _sessionId = value
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Copies this translator's own SessionID into the result, unlike the staff setup dataset
        ''' translator. Both category lists must be non-null, because ToArray is called on each of
        ''' them.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cSerializedInvReadOnlyDatasetEntity) As SerializedInvReadOnlyDatasetEntity


            Dim returnValue As New SerializedInvReadOnlyDatasetEntity
            returnValue.SessionID = Me.SessionID
            returnValue.SerializedInventoryCategoryReadOnlyList = service.Translate(Of SerializedInventoryCategoryReadOnly())(value.cSerializedInventoryCategoryReadOnlyList.ToArray()) 'Translations by ------ Translator
            returnValue.SerializedInventoryCategoryReadOnlyDeletedList = service.Translate(Of SerializedInventoryCategoryReadOnly())(value.cSerializedInventoryCategoryReadOnlyDeletedList.ToArray()) 'Translations by ------ Translator

            Return returnValue
        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As SerializedInvReadOnlyDatasetEntity) As cSerializedInvReadOnlyDatasetEntity

            Dim returnValue As New cSerializedInvReadOnlyDatasetEntity

            ' Service messages are plain strings, so they are copied into a new ClientList without
            ' going through the translator service. BusinessToService has no matching step.
            returnValue.cServiceMessages = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of String)(value.ServiceMessages)

            returnValue.cSerializedInventoryCategoryReadOnlyList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cSerializedInventoryCategoryReadOnly)(service.Translate(Of cSerializedInventoryCategoryReadOnly())(value.SerializedInventoryCategoryReadOnlyList))

            returnValue.cSerializedInventoryCategoryReadOnlyDeletedList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cSerializedInventoryCategoryReadOnly)(service.Translate(Of cSerializedInventoryCategoryReadOnly())(value.SerializedInventoryCategoryReadOnlyDeletedList))

            Return returnValue
        End Function

    End Class
End Namespace
