' Converts time study activity types between client and service forms, as editable items, as
' read-only items and as a read-only dataset of active and deleted lists. The dataset translator
' sends each of its lists through the translator service for element conversion. The editable item
' translator stamps the insert audit fields of new items with its StfpID and the current UTC time.
' The read-only item translator copies fields and flags only. Both item translators record every
' field they bring back from the service in OriginalValues.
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
    ''' Translation class for Business entity type cTimeStudyActivityTypeReadOnlyDatasetEntity to Service Type TimeStudyActivityTypeReadOnlyDatasetEntity
    ''' </summary>
    Public Class TimeStudyActivityTypeReadOnlyDatasetTranslator
        Inherits EntityMapperTranslator(Of cTimeStudyActivityTypeReadOnlyDatasetEntity, TimeStudyActivityTypeReadOnlyDatasetEntity) 'Should be same as Client Class

        ''' <summary>
        ''' Session identifier copied into each service dataset by BusinessToService.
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
        ''' Sets the service dataset's SessionID from this translator and translates both lists.
        ''' ToArray requires each client list to be non-null, and an empty list is passed on as an
        ''' empty array.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cTimeStudyActivityTypeReadOnlyDatasetEntity) As TimeStudyActivityTypeReadOnlyDatasetEntity


            Dim returnValue As New TimeStudyActivityTypeReadOnlyDatasetEntity
            returnValue.SessionID = Me.SessionID
            returnValue.TimeStudyActivityTypeReadOnlyList = service.Translate(Of TimeStudyActivityTypeReadOnly())(value.cTimeStudyActivityTypeReadOnlyList.ToArray()) 'Translations by ------ Translator
            returnValue.TimeStudyActivityTypeReadOnlyDeletedList = service.Translate(Of TimeStudyActivityTypeReadOnly())(value.cTimeStudyActivityTypeReadOnlyDeletedList.ToArray()) 'Translations by ------ Translator

            Return returnValue
        End Function

        ''' <summary>
        ''' Rebuilds the client dataset by translating each service array and wrapping it in a new
        ''' ClientList. SessionID is not carried back to the client form.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TimeStudyActivityTypeReadOnlyDatasetEntity) As cTimeStudyActivityTypeReadOnlyDatasetEntity

            Dim returnValue As New cTimeStudyActivityTypeReadOnlyDatasetEntity

            returnValue.cTimeStudyActivityTypeReadOnlyList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cTimeStudyActivityTypeReadOnly)(service.Translate(Of cTimeStudyActivityTypeReadOnly())(value.TimeStudyActivityTypeReadOnlyList))

            returnValue.cTimeStudyActivityTypeReadOnlyDeletedList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cTimeStudyActivityTypeReadOnly)(service.Translate(Of cTimeStudyActivityTypeReadOnly())(value.TimeStudyActivityTypeReadOnlyDeletedList))

            Return returnValue
        End Function

    End Class


    ''' <summary>
    ''' Translation class for Business entity type cTimeStudyActivityTypeReadOnly to Service Type TimeStudyActivityTypeReadOnly
    ''' </summary>
    Public Class TimeStudyActivityTypeReadOnlyTranslator
        Inherits EntityMapperTranslator(Of cTimeStudyActivityTypeReadOnly, TimeStudyActivityTypeReadOnly) 'Should be same as Client Class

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
        ''' Copies the flags and every descriptive field unchanged. No audit fields are set here, so
        ''' isNew and isChanged alter no values in this method.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cTimeStudyActivityTypeReadOnly) As TimeStudyActivityTypeReadOnly


            Dim returnValue As New TimeStudyActivityTypeReadOnly
            returnValue.isNew = value.isNew
            returnValue.isChanged = value.isChanged
            returnValue.ID = value.ID
            returnValue.StaffTypeCd = value.StaffTypeCd
            returnValue.ShortDescription = value.ShortDescription
            returnValue.CostCategoryCd = value.CostCategoryCd
            returnValue.LongDescription = value.LongDescription
            returnValue.NonSchActIn = value.NonSchActIn
            returnValue.Status = value.Status
            Return returnValue
        End Function

        ''' <summary>
        ''' Copies each field from the service item and records it in OriginalValues under the same
        ''' property name, giving the client a record of the values as received. The flags are left
        ''' at the new object's defaults.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TimeStudyActivityTypeReadOnly) As cTimeStudyActivityTypeReadOnly

            Dim returnValue As New cTimeStudyActivityTypeReadOnly
            ' Clearing first means the record holds only the seven entries added below.
            returnValue.OriginalValues.Clear()
            returnValue.ID = value.ID
            returnValue.OriginalValues.Add("ID", value.ID)
            returnValue.StaffTypeCd = value.StaffTypeCd
            returnValue.OriginalValues.Add("StaffTypeCd", value.StaffTypeCd)
            returnValue.ShortDescription = value.ShortDescription
            returnValue.OriginalValues.Add("ShortDescription", value.ShortDescription)
            returnValue.CostCategoryCd = value.CostCategoryCd
            returnValue.OriginalValues.Add("CostCategoryCd", value.CostCategoryCd)
            returnValue.LongDescription = value.LongDescription
            returnValue.OriginalValues.Add("LongDescription", value.LongDescription)
            returnValue.NonSchActIn = value.NonSchActIn
            returnValue.OriginalValues.Add("NonSchActIn", value.NonSchActIn)
            returnValue.Status = value.Status
            returnValue.OriginalValues.Add("Status", value.Status)
            Return returnValue
        End Function

    End Class


    ''' <summary>
    ''' Translation class for Business entity type cTimeStudyActivityType to Service Type TimeStudyActivityType
    ''' </summary>
    Public Class TimeStudyActivityTypeTranslator
        Inherits EntityMapperTranslator(Of cTimeStudyActivityType, TimeStudyActivityType) 'Should be same as Client Class

        ''' <summary>
        ''' Identifier stamped into InsertStfpID when a new item is translated to the service form.
        ''' Set it before translating new items.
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
        ''' Copies the fields and flags, then fills only the insert audit fields. A new item gets
        ''' this translator's StfpID and the current UTC time. Any other item passes its existing
        ''' InsertStfpID and InsertDt through unchanged. No modify audit fields are set, so
        ''' isChanged alone alters no values here.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cTimeStudyActivityType) As TimeStudyActivityType


            Dim returnValue As New TimeStudyActivityType
            returnValue.isNew = value.isNew
            returnValue.isChanged = value.isChanged
            returnValue.ID = value.ID
            returnValue.StaffTypeCd = value.StaffTypeCd
            returnValue.ShortDescription = value.ShortDescription
            returnValue.CostCategoryCd = value.CostCategoryCd
            returnValue.LongDescription = value.LongDescription
            returnValue.Status = value.Status
            If value.isNew Then
                returnValue.InsertStfpID = Me.StfpID
            Else
                returnValue.InsertStfpID = value.InsertStfpID
            End If
            If value.isNew Then
                ' The insert time is taken in UTC, and ServiceToBusiness later converts it with
                ' ToLocalTime into LocalInsertDt.
                returnValue.InsertDt = Global.System.DateTime.UtcNow
            Else
                returnValue.InsertDt = value.InsertDt
            End If

            ' NonSchActIn is copied after the audit fields. Its position has no effect on the
            ' result.
            returnValue.NonSchActIn = value.NonSchActIn

            Return returnValue
        End Function

        ''' <summary>
        ''' Reverses BusinessToService. Each stored field is copied and recorded in OriginalValues,
        ''' nine entries in all. LocalInsertDt is derived but not recorded.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TimeStudyActivityType) As cTimeStudyActivityType

            Dim returnValue As New cTimeStudyActivityType
            returnValue.OriginalValues.Clear()
            returnValue.ID = value.ID
            returnValue.OriginalValues.Add("ID", value.ID)
            returnValue.StaffTypeCd = value.StaffTypeCd
            returnValue.OriginalValues.Add("StaffTypeCd", value.StaffTypeCd)
            returnValue.ShortDescription = value.ShortDescription
            returnValue.OriginalValues.Add("ShortDescription", value.ShortDescription)
            returnValue.CostCategoryCd = value.CostCategoryCd
            returnValue.OriginalValues.Add("CostCategoryCd", value.CostCategoryCd)
            returnValue.LongDescription = value.LongDescription
            returnValue.OriginalValues.Add("LongDescription", value.LongDescription)
            returnValue.Status = value.Status
            returnValue.OriginalValues.Add("Status", value.Status)
            returnValue.InsertStfpID = value.InsertStfpID
            returnValue.OriginalValues.Add("InsertStfpID", value.InsertStfpID)
            returnValue.InsertDt = value.InsertDt
            returnValue.OriginalValues.Add("InsertDt", value.InsertDt)
            ' ToLocalTime treats a DateTime of unspecified kind as UTC, which matches the UtcNow
            ' stamp written for new items.
            returnValue.LocalInsertDt = value.InsertDt.ToLocalTime()

            ' NonSchActIn is copied and recorded in the same way as the other fields, even though
            ' it follows the insert audit fields.
            returnValue.NonSchActIn = value.NonSchActIn
            returnValue.OriginalValues.Add("NonSchActIn", value.NonSchActIn)

            Return returnValue
        End Function

    End Class
End Namespace
