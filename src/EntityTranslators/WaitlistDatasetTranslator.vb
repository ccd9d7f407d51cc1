' Converts wait-list criteria between the client's business entities and the system-administration
' service objects, in both directions. WaitlistDatasetTranslator handles the container: it stamps
' the session and hands the active and deleted criteria arrays to the translator service. Coming
' back, it also carries the service's messages to the client. WaitListCriteriaTranslator maps one
' criteria row: it stamps audit columns from the held staff ID and converts the recorded,
' effective and end dates between stored UTC and local display time. Each date's saved UTC value
' is kept beside its local copy, so a date the user did not edit goes back exactly as it was
' stored.
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.WaitListController.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects


Namespace EntityTranslators


    Public Class WaitListCriteriaTranslator
        Inherits EntityMapperTranslator(Of WaitListController.Interface.BusinessEntities.cWaitListCriteria, TALMEBEX.Services.SystemAdministration.BusinessObjects.WaitListCriteria)

        ''' <summary>
        ''' Staff ID of the current user; BusinessToService uses it only as the audit author for new
        ''' or changed criteria rows.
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

        Protected Overrides Function BusinessToService(ByVal service As Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As WaitListController.Interface.BusinessEntities.cWaitListCriteria) As TALMEBEX.Services.SystemAdministration.BusinessObjects.WaitListCriteria

            Dim retSrv = New TALMEBEX.Services.SystemAdministration.BusinessObjects.WaitListCriteria

            retSrv.isNew = value.isNew
            retSrv.isChanged = value.isChanged
            retSrv.ID = value.ID
            retSrv.LA_ID = value.LA_ID
            retSrv.InfantIn = value.InfantIn
            retSrv.ChildIn = value.ChildIn
            retSrv.ChildAgeCd = value.ChildAgeCd
            retSrv.PregnantIn = value.PregnantIn
            retSrv.BreastfeedingIn = value.BreastfeedingIn
            retSrv.NotBreastfeedingIn = value.NotBreastfeedingIn
            retSrv.IncomeLevelNr = value.IncomeLevelNr
            retSrv.Priority1In = value.Priority1In
            retSrv.Priority2In = value.Priority2In
            retSrv.Priority3In = value.Priority3In
            retSrv.Priority4In = value.Priority4In
            retSrv.Priority5In = value.Priority5In
            retSrv.Priority6In = value.Priority6In
            retSrv.Priority7In = value.Priority7In
            ' A new row gets insert and modify stamps from StfpID and the current UTC time. A
            ' changed existing row keeps its insert stamps and gets fresh modify stamps. An
            ' untouched row passes all four through unchanged.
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


            ' The entity holds RecordedDt in local time and the service's value in
            ' RecordedDtAsSaved. If converting the saved value to local still gives the displayed
            ' value, the saved value is sent as is. For example, 14:00 UTC is shown as 09:00 at
            ' UTC-5. If the field still reads 09:00, the original 14:00 UTC value goes back. Any
            ' edit sends the edited local value converted back to UTC instead.
            If value.RecordedDtAsSaved.ToLocalTime.Equals(value.RecordedDt) Then
                retSrv.RecordedDt = value.RecordedDtAsSaved
            Else
                retSrv.RecordedDt = value.RecordedDt.ToUniversalTime
            End If

            ' EffectiveDt follows the same rule as RecordedDt above, so an unedited effective date
            ' reaches the service with its exact saved value rather than one shifted through a
            ' local-time round trip.
            If value.EffectiveDtAsSaved.ToLocalTime.Equals(value.EffectiveDt) Then
                retSrv.EffectiveDt = value.EffectiveDtAsSaved
            Else
                retSrv.EffectiveDt = value.EffectiveDt.ToUniversalTime
            End If


            ' EndDt is optional, so the saved value is reused in two cases: both the saved and
            ' displayed values exist and the saved one converted to local still matches, or
            ' neither exists. In every other case the displayed value is used.
            If (value.EndDt.HasValue AndAlso value.EndDtAsSaved.HasValue AndAlso value.EndDtAsSaved.Value.ToLocalTime.Equals(value.EndDt.Value)) OrElse _
               (Not value.EndDt.HasValue AndAlso Not value.EndDtAsSaved.HasValue) Then
                retSrv.EndDt = value.EndDtAsSaved
            Else
                ' The null-conditional gives Nothing when the user cleared a saved end date, so no
                ' end date is sent. When a date was newly entered or edited, its local value is
                ' converted to UTC; at UTC-5, a local 18:00 is sent as 23:00 UTC.
                retSrv.EndDt = value.EndDt?.ToUniversalTime
            End If


            Return retSrv

        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As TALMEBEX.Services.SystemAdministration.BusinessObjects.WaitListCriteria) As WaitListController.Interface.BusinessEntities.cWaitListCriteria

            Dim returnAdminEntity = New WaitListController.Interface.BusinessEntities.cWaitListCriteria()

            ' OriginalValues is emptied, then refilled under property names, giving a snapshot of
            ' the loaded values to compare edits against.
            returnAdminEntity.OriginalValues.Clear()

            returnAdminEntity.ID = value.ID
            returnAdminEntity.OriginalValues.Add("ID", value.ID)

            returnAdminEntity.LA_ID = value.LA_ID
            returnAdminEntity.OriginalValues.Add("LA_ID", value.LA_ID)

            returnAdminEntity.InfantIn = value.InfantIn
            returnAdminEntity.OriginalValues.Add("InfantIn", value.InfantIn)

            returnAdminEntity.ChildIn = value.ChildIn
            returnAdminEntity.OriginalValues.Add("ChildIn", value.ChildIn)

            returnAdminEntity.ChildAgeCd = value.ChildAgeCd
            returnAdminEntity.OriginalValues.Add("ChildAgeCd", value.ChildAgeCd)

            returnAdminEntity.PregnantIn = value.PregnantIn
            returnAdminEntity.OriginalValues.Add("PregnantIn", value.PregnantIn)

            returnAdminEntity.BreastfeedingIn = value.BreastfeedingIn
            returnAdminEntity.OriginalValues.Add("BreastfeedingIn", value.BreastfeedingIn)

            returnAdminEntity.NotBreastfeedingIn = value.NotBreastfeedingIn
            returnAdminEntity.OriginalValues.Add("NotBreastfeedingIn", value.NotBreastfeedingIn)

            returnAdminEntity.IncomeLevelNr = value.IncomeLevelNr
            returnAdminEntity.OriginalValues.Add("IncomeLevelNr", value.IncomeLevelNr)

            returnAdminEntity.Priority1In = value.Priority1In
            returnAdminEntity.OriginalValues.Add("Priority1In", value.Priority1In)

            returnAdminEntity.Priority2In = value.Priority2In
            returnAdminEntity.OriginalValues.Add("Priority2In", value.Priority2In)

            returnAdminEntity.Priority3In = value.Priority3In
            returnAdminEntity.OriginalValues.Add("Priority3In", value.Priority3In)

            returnAdminEntity.Priority4In = value.Priority4In
            returnAdminEntity.OriginalValues.Add("Priority4In", value.Priority4In)

            returnAdminEntity.Priority5In = value.Priority5In
            returnAdminEntity.OriginalValues.Add("Priority5In", value.Priority5In)

            returnAdminEntity.Priority6In = value.Priority6In
            returnAdminEntity.OriginalValues.Add("Priority6In", value.Priority6In)

            returnAdminEntity.Priority7In = value.Priority7In
            returnAdminEntity.OriginalValues.Add("Priority7In", value.Priority7In)

            returnAdminEntity.InsertStfpID = value.InsertStfpID
            returnAdminEntity.OriginalValues.Add("InsertStfpID", value.InsertStfpID)

            returnAdminEntity.InsertDt = value.InsertDt
            returnAdminEntity.OriginalValues.Add("InsertDt", value.InsertDt)
            returnAdminEntity.LocalInsertDt = value.InsertDt.ToLocalTime

            returnAdminEntity.ModifyStfpID = value.ModifyStfpID
            returnAdminEntity.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
            returnAdminEntity.ModifiedUserName = String.Empty

            returnAdminEntity.ModifyDt = value.ModifyDt
            returnAdminEntity.OriginalValues.Add("ModifyDt", value.ModifyDt)
            returnAdminEntity.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
            returnAdminEntity.LocalModifiedDt = value.ModifyDt.ToLocalTime
            ' Unlike ModifiedDate above, which is formatted from the UTC value, this one is
            ' formatted from local time, so the two can differ by a day near midnight.
            returnAdminEntity.LocalModifiedDate = value.ModifyDt.ToLocalTime.ToString("MM/dd/yyyy")

            ' The entity shows the local time, while RecordedDtAsSaved keeps the untouched UTC
            ' value for BusinessToService to compare against. The OriginalValues entry holds the
            ' local value, matching what the entity displays. RecordedDtDate takes the date part
            ' of the UTC value, so at UTC-5 a stored 02:00 UTC gives a date one day later than the
            ' local RecordedDt.
            returnAdminEntity.RecordedDt = value.RecordedDt.ToLocalTime
            returnAdminEntity.RecordedDtAsSaved = value.RecordedDt
            returnAdminEntity.RecordedDtDate = value.RecordedDt.Date
            returnAdminEntity.OriginalValues.Add("RecordedDt", returnAdminEntity.RecordedDt)

            ' Same split as RecordedDt: local time for display, raw UTC in EffectiveDtAsSaved, and
            ' the UTC date part in EffectiveDtDate.
            returnAdminEntity.EffectiveDt = value.EffectiveDt.ToLocalTime
            returnAdminEntity.EffectiveDtAsSaved = value.EffectiveDt
            returnAdminEntity.EffectiveDtDate = value.EffectiveDt.Date
            returnAdminEntity.OriginalValues.Add("EffectiveDt", returnAdminEntity.EffectiveDt)

            ' When there is no end date, EndDt and EndDtAsSaved are both left empty, which is the
            ' both-empty case BusinessToService treats as unchanged.
            If value.EndDt.HasValue Then
                returnAdminEntity.EndDt = value.EndDt.Value.ToLocalTime
                returnAdminEntity.EndDtAsSaved = value.EndDt
                returnAdminEntity.EndDtDate = value.EndDt.Value.Date
            Else
                returnAdminEntity.EndDt = value.EndDt
                returnAdminEntity.EndDtAsSaved = value.EndDt
                returnAdminEntity.EndDtDate = Nothing
            End If
            returnAdminEntity.OriginalValues.Add("EndDt", returnAdminEntity.EndDt)

            Return returnAdminEntity
        End Function


    End Class

    Public Class WaitlistDatasetTranslator
        Inherits EntityMapperTranslator(Of WaitListController.Interface.BusinessEntities.cWaitlistDatasetEntity, TALMEBEX.Services.SystemAdministration.BusinessObjects.WaitlistDatasetEntity)

        ''' <summary>
        ''' The session ID stamped on every outgoing wait-list dataset comes from the translator
        ''' rather than the entity, so it must be set before BusinessToService runs.
        ''' </summary>
        Private _sessionId As System.Guid


        Public Overridable Property SessionID() As System.Guid
            Get
                Return _sessionId
            End Get
            Set(ByVal value As System.Guid)
                _sessionId = value
            End Set
        End Property
        Public Sub New()

        End Sub

        Public Sub New(ByVal sessionId As Guid)
            Me._sessionId = sessionId
        End Sub

        Protected Overrides Function BusinessToService(ByVal service As Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As WaitListController.Interface.BusinessEntities.cWaitlistDatasetEntity) As TALMEBEX.Services.SystemAdministration.BusinessObjects.WaitlistDatasetEntity

            Dim retDataset = New WaitlistDatasetEntity
            retDataset.SessionID = Me.SessionID
            ' Both the active and the deleted criteria lists are sent; a list that is Nothing
            ' fails at ToArray before any translation happens.
            retDataset.WaitListCriteriaList = service.Translate(Of TALMEBEX.Services.SystemAdministration.BusinessObjects.WaitListCriteria())(value.cWaitListCriteriaList.ToArray)
            retDataset.WaitListCriteriaDeletedList = service.Translate(Of TALMEBEX.Services.SystemAdministration.BusinessObjects.WaitListCriteria())(value.cWaitListCriteriaDeletedList.ToArray)
            Return retDataset

        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As TALMEBEX.Services.SystemAdministration.BusinessObjects.WaitlistDatasetEntity) As WaitListController.Interface.BusinessEntities.cWaitlistDatasetEntity

            Dim regDataset = New WaitListController.Interface.BusinessEntities.cWaitlistDatasetEntity
            ' Service messages travel only in this direction; BusinessToService does not send them
            ' back.
            regDataset.cServiceMessages = New Infrastructure.Interface.BusinessEntities.ClientList(Of String)(value.ServiceMessages)

            ' The translated criteria arrays are wrapped in ClientList instances for the client
            ' entity; SessionID is not copied back.
            Dim cwaitListCriteria = service.Translate(Of WaitListController.Interface.BusinessEntities.cWaitListCriteria())(value.WaitListCriteriaList)
            regDataset.cWaitListCriteriaList = New Infrastructure.Interface.BusinessEntities.ClientList(Of WaitListController.Interface.BusinessEntities.cWaitListCriteria)(cwaitListCriteria)

            Dim cwaitListCriteriaDeleted = service.Translate(Of WaitListController.Interface.BusinessEntities.cWaitListCriteria())(value.WaitListCriteriaDeletedList)
            regDataset.cWaitListCriteriaDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of WaitListController.Interface.BusinessEntities.cWaitListCriteria)(cwaitListCriteriaDeleted)

            Return regDataset
        End Function
    End Class
End Namespace
