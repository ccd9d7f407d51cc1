' Maps a single farmers-market growing season record, with its nested LAFM detail lists, between
' the business entity and the service entity. Coming from the service, each date is split three
' ways: a local-time copy for editing, the untouched service value in the matching AsSaved
' property, and a date-only value. Scalar fields and the local dates are recorded in
' OriginalValues. Going back, a date that still equals its AsSaved value converted to local time
' is sent as the AsSaved value, so an unedited date returns exactly as it arrived, while an edited
' one is sent as entered. Detail lists are converted through the supplied translator service in
' both directions.
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.FarmersMarketController.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects

Namespace EntityTranslators

    Public Class FMGrowingSeasonReadonlyTranslator
        Inherits EntityMapperTranslator(Of cFMGrowingSeasonReadonly, FMGrowingSeasonReadonly)

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Stores the Guid-keyed string map in _users; the parameterless constructor leaves it
        ''' Nothing.
        ''' </summary>
        Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))
            _StfpID = stfpId
            _users = users
        End Sub

        Private _users As Dictionary(Of Guid, String)

        Public Overridable Property StfpID() As Guid

        ''' <summary>
        ''' The isNew and isChanged flags are copied across here, while the return path in
        ''' ServiceToBusiness does not set them.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cFMGrowingSeasonReadonly) As FMGrowingSeasonReadonly

            Dim FMGrowingSeasonReadonlyServiceEntity As New FMGrowingSeasonReadonly
            FMGrowingSeasonReadonlyServiceEntity.isNew = value.isNew
            FMGrowingSeasonReadonlyServiceEntity.isChanged = value.isChanged
            FMGrowingSeasonReadonlyServiceEntity.ID = value.ID
            FMGrowingSeasonReadonlyServiceEntity.ChecksPerBookNr = value.ChecksPerBookNr
            FMGrowingSeasonReadonlyServiceEntity.PricePerCheckAmt = value.PricePerCheckAmt
            FMGrowingSeasonReadonlyServiceEntity.BooksPerBoxNr = value.BooksPerBoxNr
            FMGrowingSeasonReadonlyServiceEntity.BudgetAmt = value.BudgetAmt
            FMGrowingSeasonReadonlyServiceEntity.RedemptionPercent = value.RedemptionPercent
            FMGrowingSeasonReadonlyServiceEntity.DeclinePercent = value.DeclinePercent
            FMGrowingSeasonReadonlyServiceEntity.EstimatedAmt = value.EstimatedAmt
            FMGrowingSeasonReadonlyServiceEntity.EstimatedPartCount = value.EstimatedPartCount
            FMGrowingSeasonReadonlyServiceEntity.ProcessIn = value.ProcessIn
            FMGrowingSeasonReadonlyServiceEntity.PregnantIn = value.PregnantIn
            FMGrowingSeasonReadonlyServiceEntity.BreastfeedingIn = value.BreastfeedingIn
            FMGrowingSeasonReadonlyServiceEntity.NotBreastfeedingIn = value.NotBreastfeedingIn
            FMGrowingSeasonReadonlyServiceEntity.Infant_6to8In = value.Infant_6to8In
            FMGrowingSeasonReadonlyServiceEntity.Status = value.Status
            ' Sends back the stored service value when the user has not moved the date. DateTime
            ' equality compares ticks only, so if the service sent 14:00 UTC and the local offset
            ' is minus five hours, EstimatedDt holds 09:00 local, 14:00 converted equals 09:00,
            ' and the 14:00 value goes out unchanged. If the user changes it to 10:00, the
            ' comparison fails and the ElseIf branch sends 10:00.
            If value.EstimatedDt IsNot Nothing AndAlso value.EstimatedDtAsSaved IsNot Nothing AndAlso value.EstimatedDtAsSaved.Value.ToLocalTime.Equals(value.EstimatedDt.Value) Then
                FMGrowingSeasonReadonlyServiceEntity.EstimatedDt = value.EstimatedDtAsSaved
            ElseIf value.EstimatedDt IsNot Nothing OrElse value.EstimatedDtAsSaved IsNot Nothing Then
                FMGrowingSeasonReadonlyServiceEntity.EstimatedDt = value.EstimatedDt
            End If
            ' Same three-way rule as EstimatedDt, applied to ProcessDt.
            If value.ProcessDt IsNot Nothing AndAlso value.ProcessDtAsSaved IsNot Nothing AndAlso value.ProcessDtAsSaved.Value.ToLocalTime.Equals(value.ProcessDt.Value) Then
                FMGrowingSeasonReadonlyServiceEntity.ProcessDt = value.ProcessDtAsSaved
            ElseIf value.ProcessDt IsNot Nothing OrElse value.ProcessDtAsSaved IsNot Nothing Then
                FMGrowingSeasonReadonlyServiceEntity.ProcessDt = value.ProcessDt
            End If
            ' Season dates are plain DateTime values, so only the equality test is needed; an
            ' unedited start date goes out as the original service value, an edited one as the
            ' local value the user entered.
            If value.SeasonStartDtAsSaved.ToLocalTime.Equals(value.SeasonStartDt) Then
                FMGrowingSeasonReadonlyServiceEntity.SeasonStartDt = value.SeasonStartDtAsSaved
            Else
                FMGrowingSeasonReadonlyServiceEntity.SeasonStartDt = value.SeasonStartDt
            End If
            If value.SeasonEndDtAsSaved.ToLocalTime.Equals(value.SeasonEndDt) Then
                FMGrowingSeasonReadonlyServiceEntity.SeasonEndDt = value.SeasonEndDtAsSaved
            Else
                FMGrowingSeasonReadonlyServiceEntity.SeasonEndDt = value.SeasonEndDt
            End If
            FMGrowingSeasonReadonlyServiceEntity.Infant_9to11In = value.Infant_9to11In
            FMGrowingSeasonReadonlyServiceEntity.Child_12to17In = value.Child_12to17In
            FMGrowingSeasonReadonlyServiceEntity.Child_18to23In = value.Child_18to23In
            FMGrowingSeasonReadonlyServiceEntity.Child_24to35In = value.Child_24to35In
            FMGrowingSeasonReadonlyServiceEntity.Child_36to47In = value.Child_36to47In
            FMGrowingSeasonReadonlyServiceEntity.Child_48to60In = value.Child_48to60In

            ' Detail lists are converted as whole arrays by the translator service, with ToArray
            ' supplying the array form the service entity stores.
            FMGrowingSeasonReadonlyServiceEntity.LAFMDetailList = service.Translate(Of LAFMDetail())(value.cLAFMDetailList.ToArray)
            FMGrowingSeasonReadonlyServiceEntity.LAFMDetailDeletedList = service.Translate(Of LAFMDetail())(value.cLAFMDetailDeletedList.ToArray)

            Return FMGrowingSeasonReadonlyServiceEntity

        End Function


        ''' <summary>
        ''' Builds a business entity whose OriginalValues mirror what the service sent, with dates
        ''' stored in local time; isNew and isChanged are not set here.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As FMGrowingSeasonReadonly) As cFMGrowingSeasonReadonly

            Dim FMGrowingSeasonReadonlyBusinessEntity As New cFMGrowingSeasonReadonly
            ' Emptied so the snapshot contains only the keys added in this method; each key is the
            ' property name as a string, so a renamed or added property needs its key updated here
            ' too.
            FMGrowingSeasonReadonlyBusinessEntity.OriginalValues.Clear()
            FMGrowingSeasonReadonlyBusinessEntity.ID = value.ID
            FMGrowingSeasonReadonlyBusinessEntity.OriginalValues.Add("ID", value.ID)
            FMGrowingSeasonReadonlyBusinessEntity.ChecksPerBookNr = value.ChecksPerBookNr
            FMGrowingSeasonReadonlyBusinessEntity.OriginalValues.Add("ChecksPerBookNr", value.ChecksPerBookNr)
            FMGrowingSeasonReadonlyBusinessEntity.PricePerCheckAmt = value.PricePerCheckAmt
            FMGrowingSeasonReadonlyBusinessEntity.OriginalValues.Add("PricePerCheckAmt", value.PricePerCheckAmt)
            FMGrowingSeasonReadonlyBusinessEntity.BooksPerBoxNr = value.BooksPerBoxNr
            FMGrowingSeasonReadonlyBusinessEntity.OriginalValues.Add("BooksPerBoxNr", value.BooksPerBoxNr)
            FMGrowingSeasonReadonlyBusinessEntity.BudgetAmt = value.BudgetAmt
            FMGrowingSeasonReadonlyBusinessEntity.OriginalValues.Add("BudgetAmt", value.BudgetAmt)
            FMGrowingSeasonReadonlyBusinessEntity.RedemptionPercent = value.RedemptionPercent
            FMGrowingSeasonReadonlyBusinessEntity.OriginalValues.Add("RedemptionPercent", value.RedemptionPercent)
            FMGrowingSeasonReadonlyBusinessEntity.DeclinePercent = value.DeclinePercent
            FMGrowingSeasonReadonlyBusinessEntity.OriginalValues.Add("DeclinePercent", value.DeclinePercent)
            FMGrowingSeasonReadonlyBusinessEntity.EstimatedAmt = value.EstimatedAmt
            FMGrowingSeasonReadonlyBusinessEntity.OriginalValues.Add("EstimatedAmt", value.EstimatedAmt)
            FMGrowingSeasonReadonlyBusinessEntity.EstimatedPartCount = value.EstimatedPartCount
            FMGrowingSeasonReadonlyBusinessEntity.OriginalValues.Add("EstimatedPartCount", value.EstimatedPartCount)
            FMGrowingSeasonReadonlyBusinessEntity.ProcessIn = value.ProcessIn
            FMGrowingSeasonReadonlyBusinessEntity.OriginalValues.Add("ProcessIn", value.ProcessIn)
            FMGrowingSeasonReadonlyBusinessEntity.PregnantIn = value.PregnantIn
            FMGrowingSeasonReadonlyBusinessEntity.OriginalValues.Add("PregnantIn", value.PregnantIn)
            FMGrowingSeasonReadonlyBusinessEntity.BreastfeedingIn = value.BreastfeedingIn
            FMGrowingSeasonReadonlyBusinessEntity.OriginalValues.Add("BreastfeedingIn", value.BreastfeedingIn)
            FMGrowingSeasonReadonlyBusinessEntity.NotBreastfeedingIn = value.NotBreastfeedingIn
            FMGrowingSeasonReadonlyBusinessEntity.OriginalValues.Add("NotBreastfeedingIn", value.NotBreastfeedingIn)
            FMGrowingSeasonReadonlyBusinessEntity.Infant_6to8In = value.Infant_6to8In
            FMGrowingSeasonReadonlyBusinessEntity.OriginalValues.Add("Infant_6to8In", value.Infant_6to8In)
            FMGrowingSeasonReadonlyBusinessEntity.Status = value.Status
            FMGrowingSeasonReadonlyBusinessEntity.OriginalValues.Add("Status", value.Status)
            ' Nullable dates are split only when present: EstimatedDt receives local time for
            ' display and editing, and EstimatedDtAsSaved keeps the service value for the equality
            ' check in BusinessToService.
            If value.EstimatedDt.HasValue Then
                FMGrowingSeasonReadonlyBusinessEntity.EstimatedDt = value.EstimatedDt.Value.ToLocalTime
                FMGrowingSeasonReadonlyBusinessEntity.EstimatedDtAsSaved = value.EstimatedDt
                ' The date part is taken from the service value before local conversion, so it can
                ' differ from the local date: 02:00 UTC with a minus-five offset shows as 21:00 on
                ' the previous local day, yet EstimatedDtDate holds the UTC day.
                FMGrowingSeasonReadonlyBusinessEntity.EstimatedDtDate = value.EstimatedDt.Value.Date
            Else
                ' With no service value, all three properties are cleared, so BusinessToService
                ' finds both sides Nothing unless the user enters a date.
                FMGrowingSeasonReadonlyBusinessEntity.EstimatedDt = value.EstimatedDt
                FMGrowingSeasonReadonlyBusinessEntity.EstimatedDtAsSaved = value.EstimatedDt
                FMGrowingSeasonReadonlyBusinessEntity.EstimatedDtDate = Nothing
            End If
            ' The snapshot records the local-time value, matching what the user edits rather than
            ' the raw service value.
            FMGrowingSeasonReadonlyBusinessEntity.OriginalValues.Add("EstimatedDt", FMGrowingSeasonReadonlyBusinessEntity.EstimatedDt)
            ' ProcessDt follows the same split as EstimatedDt.
            If value.ProcessDt.HasValue Then
                FMGrowingSeasonReadonlyBusinessEntity.ProcessDt = value.ProcessDt.Value.ToLocalTime
                FMGrowingSeasonReadonlyBusinessEntity.ProcessDtAsSaved = value.ProcessDt
                FMGrowingSeasonReadonlyBusinessEntity.ProcessDtDate = value.ProcessDt.Value.Date
            Else
                FMGrowingSeasonReadonlyBusinessEntity.ProcessDt = value.ProcessDt
                FMGrowingSeasonReadonlyBusinessEntity.ProcessDtAsSaved = value.ProcessDt
                FMGrowingSeasonReadonlyBusinessEntity.ProcessDtDate = Nothing
            End If
            FMGrowingSeasonReadonlyBusinessEntity.OriginalValues.Add("ProcessDt", FMGrowingSeasonReadonlyBusinessEntity.ProcessDt)
            ' Season dates are plain DateTime values, so they are converted without a HasValue
            ' check. The same local, AsSaved and date-only split applies, with the date part again
            ' taken from the unconverted value.
            FMGrowingSeasonReadonlyBusinessEntity.SeasonStartDt = value.SeasonStartDt.ToLocalTime
            FMGrowingSeasonReadonlyBusinessEntity.SeasonStartDtAsSaved = value.SeasonStartDt
            FMGrowingSeasonReadonlyBusinessEntity.SeasonStartDtDate = value.SeasonStartDt.Date
            FMGrowingSeasonReadonlyBusinessEntity.OriginalValues.Add("SeasonStartDt", FMGrowingSeasonReadonlyBusinessEntity.SeasonStartDt)
            FMGrowingSeasonReadonlyBusinessEntity.SeasonEndDt = value.SeasonEndDt.ToLocalTime
            FMGrowingSeasonReadonlyBusinessEntity.SeasonEndDtAsSaved = value.SeasonEndDt
            FMGrowingSeasonReadonlyBusinessEntity.SeasonEndDtDate = value.SeasonEndDt.Date
            FMGrowingSeasonReadonlyBusinessEntity.OriginalValues.Add("SeasonEndDt", FMGrowingSeasonReadonlyBusinessEntity.SeasonEndDt)
            FMGrowingSeasonReadonlyBusinessEntity.Infant_9to11In = value.Infant_9to11In
            FMGrowingSeasonReadonlyBusinessEntity.OriginalValues.Add("Infant_9to11In", value.Infant_9to11In)
            FMGrowingSeasonReadonlyBusinessEntity.Child_12to17In = value.Child_12to17In
            FMGrowingSeasonReadonlyBusinessEntity.OriginalValues.Add("Child_12to17In", value.Child_12to17In)
            FMGrowingSeasonReadonlyBusinessEntity.Child_18to23In = value.Child_18to23In
            FMGrowingSeasonReadonlyBusinessEntity.OriginalValues.Add("Child_18to23In", value.Child_18to23In)
            FMGrowingSeasonReadonlyBusinessEntity.Child_24to35In = value.Child_24to35In
            FMGrowingSeasonReadonlyBusinessEntity.OriginalValues.Add("Child_24to35In", value.Child_24to35In)
            FMGrowingSeasonReadonlyBusinessEntity.Child_36to47In = value.Child_36to47In
            FMGrowingSeasonReadonlyBusinessEntity.OriginalValues.Add("Child_36to47In", value.Child_36to47In)
            FMGrowingSeasonReadonlyBusinessEntity.Child_48to60In = value.Child_48to60In
            FMGrowingSeasonReadonlyBusinessEntity.OriginalValues.Add("Child_48to60In", value.Child_48to60In)

            ' Detail arrays are translated by the service and wrapped in new ClientList instances,
            ' with current and deleted kept apart.
            Dim LAFMDetailListToCL = service.Translate(Of cLAFMDetail())(value.LAFMDetailList)
            FMGrowingSeasonReadonlyBusinessEntity.cLAFMDetailList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cLAFMDetail)(LAFMDetailListToCL)
            Dim LAFMDetailListDeletedToCL = service.Translate(Of cLAFMDetail())(value.LAFMDetailDeletedList)
            FMGrowingSeasonReadonlyBusinessEntity.cLAFMDetailDeletedList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cLAFMDetail)(LAFMDetailListDeletedToCL)

            Return FMGrowingSeasonReadonlyBusinessEntity

        End Function

    End Class

End Namespace
