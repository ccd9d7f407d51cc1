' Maps clinic records between the client-side cClinicList entity and the service ClinicList
' object, in both directions. ServiceToBusiness copies each field onto a new entity and records it
' in OriginalValues under the property name. It converts the two status dates to local time for
' display, while keeping the unconverted service values in the AsSaved properties.
' BusinessToService copies the fields back. For each status date it sends the AsSaved value when
' that value, in local time, still equals the current one, so an unedited date returns exactly as
' the service supplied it.
Namespace EntityTranslators
Public Class ClinicListTranslator
	Inherits TALMEBEX.Infrastructure.Library.EntityTranslators.EntityMapperTranslator(Of LAClinicCountiesController.Interface.BusinessEntities.cClinicList, TALMEBEX.Services.SystemAdministration.BusinessObjects.ClinicList)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Stores the given Guid and the Guid-to-name dictionary in the backing fields; the
    ''' parameterless constructor leaves both at their defaults.
    ''' </summary>
    Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))
        Me._stfpId = stfpId
        Me._users = users
    End Sub

    Private _stfpId As Guid

    Public Overridable Property StfpID() As Guid
        Get
            Return Me._stfpId
        End Get
        Set(ByVal value As Guid)
            Me._stfpId = value
        End Set
    End Property

    Private _users As Dictionary(Of Guid, String)

    ''' <summary>
    ''' Builds a new service object from the business entity, carrying over isNew and isChanged
    ''' along with the data fields so the entity's edit state travels with it.
    ''' </summary>
    Protected Overrides Function BusinessToService(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As LAClinicCountiesController.Interface.BusinessEntities.cClinicList) As TALMEBEX.Services.SystemAdministration.BusinessObjects.ClinicList

        Dim svcClinicList = New TALMEBEX.Services.SystemAdministration.BusinessObjects.ClinicList()
        
        svcClinicList.isNew = value.isNew
        svcClinicList.isChanged = value.isChanged
        svcClinicList.ID = value.ID
        svcClinicList.LA_ID = value.LA_ID
        svcClinicList.FFClinicID = value.FFClinicID
        svcClinicList.FFLocalAgencyID = value.FFLocalAgencyID
        svcClinicList.Name = value.Name
        svcClinicList.LocalAgencyName = value.LocalAgencyName
        svcClinicList.DisconnectedClinicIn = value.DisconnectedClinicIn
        svcClinicList.NDTComputerNm = value.NDTComputerNm
        svcClinicList.NDTInstanceNm = value.NDTInstanceNm
        svcClinicList.InventoryPointIn = value.InventoryPointIn
        svcClinicList.ScalesUsedCd = value.ScalesUsedCd
        svcClinicList.AltitudeCd = value.AltitudeCd
        svcClinicList.FiIssuedNr = value.FiIssuedNr
        svcClinicList.SeparateSnapshotIn = value.SeparateSnapshotIn
        svcClinicList.AutoDialerIn = value.AutoDialerIn
        svcClinicList.AllowLogonIn = value.AllowLogonIn
        svcClinicList.ScheduleIntervalNr = value.ScheduleIntervalNr

        ' Unchanged-date case: if the saved service value in local time still equals the displayed
        ' date, the saved value is what ends up assigned. For example, in a UTC-5 zone a saved
        ' 14:00 UTC shown as 09:00 and left at 09:00 goes back as 14:00 UTC; an edited date is
        ' sent as entered.
        If value.StatusEffectiveDtAsSaved.ToLocalTime.Equals(value.StatusEffectiveDt) Then
            svcClinicList.StatusEffectiveDt = value.StatusEffectiveDt
            svcClinicList.StatusEffectiveDt = value.StatusEffectiveDtAsSaved
        Else
            svcClinicList.StatusEffectiveDt = value.StatusEffectiveDt
        End If

        ' End dates are optional. When both are present and unchanged, the saved value is sent.
        ' When only one side has a value, the current value is sent, so a cleared end date goes
        ' back as Nothing. When neither has a value, StatusEndDt is not assigned.
        If (value.StatusEndDt().HasValue AndAlso value.StatusEndDtAsSaved().HasValue AndAlso value.StatusEndDtAsSaved().Value.ToLocalTime.Equals(value.StatusEndDt.Value)) Then
            svcClinicList.StatusEndDt = value.StatusEndDtAsSaved()
        ElseIf value.StatusEndDt().HasValue OrElse value.StatusEndDtAsSaved().HasValue Then
            svcClinicList.StatusEndDt = value.StatusEndDt
        End If

        Return svcClinicList

    End Function

    ''' <summary>
    ''' Creates a fresh business entity and pairs every copied field with an OriginalValues entry,
    ''' so later edits can be compared against what the service returned.
    ''' </summary>
    Protected Overrides Function ServiceToBusiness(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As TALMEBEX.Services.SystemAdministration.BusinessObjects.ClinicList) As LAClinicCountiesController.Interface.BusinessEntities.cClinicList

        Dim busClinicList As LAClinicCountiesController.Interface.BusinessEntities.cClinicList = New LAClinicCountiesController.Interface.BusinessEntities.cClinicList()

        ' Clear all the OriginalValues
        busClinicList.OriginalValues.Clear()

        busClinicList.ID = value.ID
        busClinicList.OriginalValues.Add("ID", value.ID)
        busClinicList.LA_ID = value.LA_ID
        busClinicList.OriginalValues.Add("LA_ID", value.LA_ID)
        busClinicList.FFClinicID = value.FFClinicID
        busClinicList.OriginalValues.Add("FFClinicID", value.FFClinicID)
        busClinicList.FFLocalAgencyID = value.FFLocalAgencyID
        busClinicList.OriginalValues.Add("FFLocalAgencyID", value.FFLocalAgencyID)
        busClinicList.Name = value.Name
        busClinicList.OriginalValues.Add("Name", value.Name)
        busClinicList.LocalAgencyName = value.LocalAgencyName
        busClinicList.OriginalValues.Add("LocalAgencyName", value.LocalAgencyName)
        busClinicList.DisconnectedClinicIn = value.DisconnectedClinicIn
        busClinicList.OriginalValues.Add("DisconnectedClinicIn", value.DisconnectedClinicIn)
        busClinicList.NDTComputerNm = value.NDTComputerNm
        busClinicList.OriginalValues.Add("NDTComputerNm", value.NDTComputerNm)
        busClinicList.NDTInstanceNm = value.NDTInstanceNm
        busClinicList.OriginalValues.Add("NDTInstanceNm", value.NDTInstanceNm)
        busClinicList.InventoryPointIn = value.InventoryPointIn
        busClinicList.OriginalValues.Add("InventoryPointIn", value.InventoryPointIn)
        busClinicList.ScalesUsedCd = value.ScalesUsedCd
        busClinicList.OriginalValues.Add("ScalesUsedCd", value.ScalesUsedCd)
        busClinicList.AltitudeCd = value.AltitudeCd
        busClinicList.OriginalValues.Add("AltitudeCd", value.AltitudeCd)
        busClinicList.FiIssuedNr = value.FiIssuedNr
        busClinicList.OriginalValues.Add("FiIssuedNr", value.FiIssuedNr)
        busClinicList.SeparateSnapshotIn = value.SeparateSnapshotIn
        busClinicList.OriginalValues.Add("SeparateSnapshotIn", value.SeparateSnapshotIn)
        busClinicList.AutoDialerIn = value.AutoDialerIn
        busClinicList.OriginalValues.Add("AutoDialerIn", value.AutoDialerIn)
        busClinicList.AllowLogonIn = value.AllowLogonIn
        busClinicList.OriginalValues.Add("AllowLogonIn", value.AllowLogonIn)
        busClinicList.ScheduleIntervalNr = value.ScheduleIntervalNr
        busClinicList.OriginalValues.Add("ScheduleIntervalNr", value.ScheduleIntervalNr)

        ' The displayed effective date is converted to local time. AsSaved keeps the unconverted
        ' service value for BusinessToService to compare against, and the date-only value comes
        ' from the unconverted value. OriginalValues records the local-time value the user sees.
        busClinicList.StatusEffectiveDt = value.StatusEffectiveDt.ToLocalTime()
        busClinicList.StatusEffectiveDtAsSaved = value.StatusEffectiveDt
        busClinicList.StatusEffectiveDtDate = value.StatusEffectiveDt.Date
        busClinicList.OriginalValues.Add("StatusEffectiveDt", busClinicList.StatusEffectiveDt)

        ' Without an end date, the displayed, saved and date-only end properties all become
        ' Nothing; otherwise they split the same way as the effective date.
        If value.StatusEndDt.HasValue Then
            busClinicList.StatusEndDt = value.StatusEndDt.Value.ToLocalTime
            busClinicList.StatusEndDtAsSaved = value.StatusEndDt
            busClinicList.StatusEndDtDate = value.StatusEndDt.Value.Date()
        Else
            busClinicList.StatusEndDt = value.StatusEndDt
            busClinicList.StatusEndDtAsSaved = value.StatusEndDt
            busClinicList.StatusEndDtDate = Nothing
        End If

        ' Added after either branch, so the recorded original end date is Nothing when the service
        ' sent none.
        busClinicList.OriginalValues.Add("StatusEndDt", busClinicList.StatusEndDt)

        Return busClinicList

    End Function

End Class
End Namespace
