' Converts appointment-duration records between the client's business entities and the
' system-administration service objects, in both directions.
' WICAppointmentDetailsDataSetTranslator handles the container: it stamps the session and passes
' the active and deleted item lists to the translator service, which converts each array.
' AppointmentDurationTranslator maps a single item field by field. Going out, each item's audit
' columns are set from the staff ID held by the translator. Coming back, each loaded field is also
' written to OriginalValues, so later edits can be compared against it.
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.WicAppointmentDetailsController.Interface


Namespace EntityTranslators
    Public Class WICAppointmentDetailsDataSetTranslator
        Inherits EntityMapperTranslator(Of BusinessEntities.cWICAppointmentDetailsDataSetEntity, TALMEBEX.Services.SystemAdministration.BusinessObjects.WICAppointmentDetailsDataSetEntity)

        ''' <summary>
        ''' The session ID stamped on every outgoing dataset comes from the translator, not the
        ''' business entity, so it must be given through the constructor or the property before
        ''' BusinessToService runs.
        ''' </summary>
        Private _sessionId As Guid

        Public Overridable Property SessionID() As Guid
            Get
                Return _sessionId
            End Get
            Set(ByVal value As Guid)
                _sessionId = value
            End Set
        End Property
        Public Sub New()

        End Sub

        Public Sub New(ByVal sessionId As Guid)
            Me._sessionId = sessionId
        End Sub

        Protected Overrides Function BusinessToService(ByVal service As Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As BusinessEntities.cWICAppointmentDetailsDataSetEntity) As TALMEBEX.Services.SystemAdministration.BusinessObjects.WICAppointmentDetailsDataSetEntity

            Dim retDataset = New WICAppointmentDetailsDataSetEntity
            retDataset.SessionID = Me.SessionID
            ' Both the active and the deleted lists are sent, so the service receives removed rows
            ' apart from edited ones; a list that is Nothing fails at ToArray before any
            ' translation happens.
            retDataset.AppointmentDurationList = service.Translate(Of TALMEBEX.Services.SystemAdministration.BusinessObjects.AppointmentDuration())(value.cAppointmentDurationList.ToArray)
            retDataset.AppointmentDurationDeletedList = service.Translate(Of TALMEBEX.Services.SystemAdministration.BusinessObjects.AppointmentDuration())(value.cAppointmentDurationDeletedList.ToArray)

            Return retDataset

        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As TALMEBEX.Services.SystemAdministration.BusinessObjects.WICAppointmentDetailsDataSetEntity) As BusinessEntities.cWICAppointmentDetailsDataSetEntity

            Dim regDataset = New BusinessEntities.cWICAppointmentDetailsDataSetEntity


            ' The service returns plain arrays, which are wrapped in ClientList instances for the
            ' client entity; SessionID is not copied back onto the result.
            Dim cAppointmentDurationList = service.Translate(Of BusinessEntities.cAppointmentDuration())(value.AppointmentDurationList)
            regDataset.cAppointmentDurationList = New Infrastructure.Interface.BusinessEntities.ClientList(Of BusinessEntities.cAppointmentDuration)(cAppointmentDurationList)

            Dim cAppointmentDurationDeletedList = service.Translate(Of BusinessEntities.cAppointmentDuration())(value.AppointmentDurationDeletedList)
            regDataset.cAppointmentDurationDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of BusinessEntities.cAppointmentDuration)(cAppointmentDurationDeletedList)


            Return regDataset
        End Function
    End Class

    Public Class AppointmentDurationTranslator
        Inherits EntityMapperTranslator(Of BusinessEntities.cAppointmentDuration, AppointmentDuration)

        ''' <summary>
        ''' Staff ID of the current user; BusinessToService uses it only as the audit author for new
        ''' or changed rows.
        ''' </summary>
        Private _stfpId As System.Guid

        Public Overridable Property StfpID() As System.Guid
            Get
                Return _stfpId
            End Get
            Set(ByVal value As System.Guid)
                _stfpId = value
            End Set
        End Property

        Private _users As Dictionary(Of Guid, String)
        Public Sub New()

        End Sub

        Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))
            Me._stfpId = stfpId
            Me._users = users

        End Sub

        Protected Overrides Function BusinessToService(ByVal service As Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As BusinessEntities.cAppointmentDuration) As TALMEBEX.Services.SystemAdministration.BusinessObjects.AppointmentDuration

            Dim retSrv = New TALMEBEX.Services.SystemAdministration.BusinessObjects.AppointmentDuration

            retSrv.isNew = value.isNew
            retSrv.isChanged = value.isChanged
            retSrv.ID = value.ID
            retSrv.Cln_ID = value.Cln_ID
            retSrv.AppointmentTypeCd = value.AppointmentTypeCd
            retSrv.ShortName = value.ShortName
            retSrv.ExpectedDurationCd = value.ExpectedDurationCd
            ' Audit columns follow the row state. A new row gets insert and modify stamps set to
            ' StfpID and the current UTC time. A changed existing row keeps its stored insert
            ' stamps and gets fresh modify stamps. An untouched row passes all four through
            ' unchanged. For example, if staff A inserted a row and staff B now edits it with
            ' StfpID B, the row is sent with InsertStfpID A and ModifyStfpID B.
            If value.isNew Then
                retSrv.InsertStfpID = Me.StfpID
            Else
                retSrv.InsertStfpID = value.InsertStfpID
            End If
            If value.isNew Then
                retSrv.InsertDt = Date.UtcNow
            Else
                retSrv.InsertDt = value.InsertDt
            End If
            If value.isChanged Or value.isNew Then
                retSrv.ModifyStfpID = Me.StfpID
            Else
                retSrv.ModifyStfpID = value.ModifyStfpID
            End If
            If value.isChanged Or value.isNew Then
                retSrv.ModifyDt = Date.UtcNow
            Else
                retSrv.ModifyDt = value.ModifyDt
            End If

            Return retSrv
        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As TALMEBEX.Services.SystemAdministration.BusinessObjects.AppointmentDuration) As BusinessEntities.cAppointmentDuration

            Dim returnAdminEntity = New BusinessEntities.cAppointmentDuration()

            ' OriginalValues is emptied, then refilled with each loaded field under its property
            ' name, giving a snapshot of the stored values; the derived display fields
            ' (LocalInsertDt, ModifiedUserName, ModifiedDate, LocalModifiedDt) are not recorded in
            ' it.
            returnAdminEntity.OriginalValues.Clear()


            returnAdminEntity.ID = value.ID
            returnAdminEntity.OriginalValues.Add("ID", value.ID)
            returnAdminEntity.Cln_ID = value.Cln_ID
            returnAdminEntity.OriginalValues.Add("Cln_ID", value.Cln_ID)
            returnAdminEntity.AppointmentTypeCd = value.AppointmentTypeCd
            returnAdminEntity.OriginalValues.Add("AppointmentTypeCd", value.AppointmentTypeCd)
            returnAdminEntity.ShortName = value.ShortName
            returnAdminEntity.OriginalValues.Add("ShortName", value.ShortName)
            returnAdminEntity.ExpectedDurationCd = value.ExpectedDurationCd
            returnAdminEntity.OriginalValues.Add("ExpectedDurationCd", value.ExpectedDurationCd)

            returnAdminEntity.InsertStfpID = value.InsertStfpID
            returnAdminEntity.OriginalValues.Add("InsertStfpID", value.InsertStfpID)
            returnAdminEntity.InsertDt = value.InsertDt
            returnAdminEntity.OriginalValues.Add("InsertDt", value.InsertDt)
            ' Stored times are treated as UTC: the raw value is kept for the round trip to the
            ' service, and a converted local copy is produced for display.
            returnAdminEntity.LocalInsertDt = value.InsertDt.ToLocalTime
            returnAdminEntity.ModifyStfpID = value.ModifyStfpID
            returnAdminEntity.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
            returnAdminEntity.ModifiedUserName = String.Empty

            returnAdminEntity.ModifyDt = value.ModifyDt
            returnAdminEntity.OriginalValues.Add("ModifyDt", value.ModifyDt)
            ' ModifiedDate is formatted from the UTC value, not the local one, so near midnight it
            ' can name a different day than LocalModifiedDt.
            returnAdminEntity.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
            returnAdminEntity.LocalModifiedDt = value.ModifyDt.ToLocalTime

            Return returnAdminEntity
        End Function
    End Class
End Namespace
