Imports TALMEBEX.CacheConfigController.EntityTranslators
Imports TALMEBEX.CacheConfigController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Library.Services
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.VendorManagementController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Translators are tested on their own through an EntityTranslatorService. The assembly attribute
''' above runs all tests one at a time, because they share process-wide state such as the caches and
''' the TZ variable.
''' </summary>
Public Class TranslatorTests

    <Fact()> _
    Public Sub CacheConfigDatasetRoundTripKeepsEveryValue()
        Dim service As New EntityTranslatorService()
        ' The dataset translator and the row translator are registered on the same service. The
        ' dataset's lists hold CacheConfig rows, and translators are handed that service to
        ' translate them.
        service.RegisterEntityTranslator(New CacheConfigDatasetTranslator())
        service.RegisterEntityTranslator(New CacheConfigTranslator())
        ' This row sets every field, so the round trip can show each one survives. The second row
        ' leaves the flags at their defaults.
        Dim first As New CacheConfig With {.ID = Guid.NewGuid(), .CacheKey = "Code", .CCVersionNr = 7, .CheckOnStart = True, .CacheType = "A", .InMemory = True}
        ' A version of 255 checks that the top byte value comes back unchanged.
        Dim second As New CacheConfig With {.ID = Guid.NewGuid(), .CacheKey = "Errors", .CCVersionNr = 255}
        Dim deleted As New CacheConfig With {.ID = Guid.NewGuid(), .CacheKey = "Old", .CCVersionNr = 1}
        Dim dataset As New CacheConfigDatasetEntity With {.CacheConfigList = {first, second}, .CacheConfigDeletedList = {deleted}}

        Dim client As cCacheConfigDatasetEntity = service.Translate(Of cCacheConfigDatasetEntity)(dataset)

        ' The deleted row goes to its own list and is not counted among the two live configs.
        Assert.Equal(2, client.cCacheConfigList.Count)
        Assert.Equal("Old", client.cCacheConfigDeletedList(0).CacheKey)
        Dim code As cCacheConfig = client.cCacheConfigList(0)
        ' OriginalValues keeps the values as received from the server, keyed by property name.
        Assert.Equal(first.ID, code.OriginalValues("ID"))
        Assert.Equal(CByte(7), code.OriginalValues("CCVersionNr"))
        ' Marking the client row as changed is what the IsChanged check after the trip back relies
        ' on.
        code.isChanged = True

        Dim back As CacheConfigDatasetEntity = service.Translate(Of CacheConfigDatasetEntity)(client)

        Assert.Equal(2, back.CacheConfigList.Length)
        Dim roundTrip As CacheConfig = back.CacheConfigList(0)
        Assert.Equal(first.ID, roundTrip.ID)
        Assert.Equal("Code", roundTrip.CacheKey)
        Assert.Equal(CByte(7), roundTrip.CCVersionNr)
        Assert.True(roundTrip.CheckOnStart)
        Assert.Equal("A", roundTrip.CacheType)
        Assert.True(roundTrip.InMemory)
        Assert.True(roundTrip.IsChanged)
        ' The second row keeps 255 on the way back.
        Assert.Equal(CByte(255), back.CacheConfigList(1).CCVersionNr)
        Assert.Equal(deleted.ID, back.CacheConfigDeletedList(0).ID)
    End Sub

    <Fact()> _
    Public Sub CodeTypesArriveWithTheirCodesAndForeignLanguageCodes()
        Dim service As New EntityTranslatorService()
        ' Each nesting level needs its own translator: dataset, code type, code and
        ' foreign-language code.
        service.RegisterEntityTranslator(New ListManagementDatasetTranslator())
        service.RegisterEntityTranslator(New CodeTypeTranslator())
        service.RegisterEntityTranslator(New CodeTranslator())
        service.RegisterEntityTranslator(New CodeForeignLanguageTranslator())
        ' The insert date is sent as UTC. The client side is expected to show it in local time.
        Dim spanish As New CodeForeignLanguage With {.ID = Guid.NewGuid(), .LongDC = "Rojo", .OutputLanguageCd = "ES", .Insertdt = New Date(2026, 1, 2, 3, 4, 5, DateTimeKind.Utc)}
        ' The deleted lists are set to empty arrays rather than left as Nothing.
        Dim red As New Code With {.ID = Guid.NewGuid(), .AssignedCd = "R", .LongDc = "Red", .DisplaySeqNr = 3, .CodeForeignLanguageList = {spanish}, .CodeForeignLanguageDeletedList = {}}
        Dim colour As New CodeType With {.ID = Guid.NewGuid(), .ShortDc = "COLOR", .CodeList = {red}, .CodeDeletedList = {}}
        Dim dataset As New ListManagementDatasetEntity With {.CodeTypeList = {colour}, .CodeTypeDeletedList = {}, .ServiceMessages = {"ok"}}

        Dim client As cListManagementDatasetEntity = service.Translate(Of cListManagementDatasetEntity)(dataset)

        Dim codeType As cCodeType = client.cCodeTypeList.Single()
        Assert.Equal("COLOR", codeType.ShortDc)
        Dim code As cCode = codeType.cCodeList.Single()
        Assert.Equal("R", code.AssignedCd)
        Assert.Equal(3, code.DisplaySeqNr)
        Dim foreign As cCodeForeignLanguage = code.cCodeForeignLanguageList.Single()
        Assert.Equal("Rojo", foreign.LongDC)
        Assert.Equal("ES", foreign.OutputLanguageCd)
        ' LocalInsertDt is the UTC value converted to local time.
        Assert.Equal(spanish.Insertdt.ToLocalTime(), foreign.LocalInsertDt)
        ' Service messages pass through alongside the code types.
        Assert.Equal("ok", client.cServiceMessages.Single())
    End Sub

    <Fact()> _
    Public Sub VendorStatusCodesGoToTheServerWithTheirChangeCodes()
        Dim service As New EntityTranslatorService()
        service.RegisterEntityTranslator(New VendorStatusCodeTranslator())
        service.RegisterEntityTranslator(New VendorStatusChangeCodeTranslator())
        ' The change code is not new, so it is expected in the live list and not in the deleted
        ' list.
        Dim change As New cVendorStatusChangeCode With {.ID = Guid.NewGuid(), .ChangeStatusCd = "S", .InsertDt = New Date(2026, 3, 4), .isNew = False}
        Dim status As New cVendorStatusCode With {.ID = Guid.NewGuid(), .VendorStatusCd = "A", .StatusCodeDc = "Active", .VendorPayIn = True, .isChanged = True}
        status.cVendorStatusChangeCodeList.Add(change)

        Dim server As VendorStatusCode = service.Translate(Of VendorStatusCode)(status)

        Assert.Equal(status.ID, server.ID)
        Assert.Equal("Active", server.StatusCodeDc)
        Assert.True(server.VendorPayIn)
        ' The client isChanged flag maps onto the server IsChanged flag.
        Assert.True(server.IsChanged)
        Dim serverChange As VendorStatusChangeCode = server.VendorStatusChangeCodeList.Single()
        Assert.Equal("S", serverChange.ChangeStatusCd)
        Assert.Equal(change.InsertDt, serverChange.InsertDt)
        ' Assert.Empty needs an actual list, so the deleted list must exist even when it is empty.
        Assert.Empty(server.VendorStatusChangeCodeDeletedList)
    End Sub

    <Fact()> _
    Public Sub TranslatingWithoutARegisteredTranslatorFails()
        Dim service As New EntityTranslatorService()
        Dim translator As New CacheConfigTranslator()
        service.RegisterEntityTranslator(translator)
        ' After removal, no translator is registered at all.
        service.RemoveEntityTranslator(translator)

        ' A translation with no matching translator throws InvalidOperationException.
        Assert.Throws(Of InvalidOperationException)(Function() service.Translate(Of cCacheConfig)(New CacheConfig()))
        ' Nothing translates to Nothing, even with no translator registered.
        Assert.Null(service.Translate(Of cCacheConfig())(Nothing))
    End Sub

    <Fact()> _
    Public Sub DatasetsGoToTheServerWithTheTranslatorsSessionID()
        Dim session As Guid = Guid.NewGuid()
        ' Each dataset translator is built with the session Guid and must stamp it on the service
        ' entity it produces.
        For Each translator As IEntityTranslator In {New BloodWorkRiskValueDataSetTranslator(session), New CardReaderTextReadOnlyDatasetTranslator(session),
                New NutritionEducationTitlesDatasetTranslator(session), New ProcessingStandardsDataSetTranslator(session),
                New ProfileFallbackReadOnlyDatasetTranslator(session), New RiskDatasetTranslator(session), New WICAppointmentDetailsDataSetTranslator(session),
                New VendorStatusCodeDatasetTranslator(session), New WaitlistDatasetTranslator(session), New UserDatasetTranslator(session),
                New SerializedInvReadOnlyDatasetTranslator(session), New TimeStudyActivityTypeReadOnlyDatasetTranslator(session)}
            ' Passing Nothing makes ToService translate a freshly created client entity.
            Assert.Equal(session, ToService(translator, Nothing).SessionID)
        Next
    End Sub

    <Fact()> _
    Public Sub NewAndChangedRowsAreStampedWithTheTranslatorsStaffID()
        Dim staff As Guid = Guid.NewGuid()
        Dim inserter As Guid = Guid.NewGuid()
        ' The inserter and modifier differ from the staff Guid, so each assertion can tell which
        ' source a value came from.
        Dim modifier As Guid = Guid.NewGuid()
        ' A new row gets the translator's staff as its inserter.
        For Each translator As IEntityTranslator In {New ParticipantRiskCodePriorityTranslator(staff), New ParticipantRiskCodeTranslator(staff),
                New ProgramTypeTranslator(staff), New SerializedInventoryCategoryTranslator(staff), New SerializedInventoryTypeTranslator(staff),
                New TimeStudyActivityTypeTranslator(staff), New WaitListCriteriaTranslator(staff, Nothing), New AppointmentDurationTranslator(staff, Nothing),
                New VendorPeerGroupCalcRangeTranslator(staff)}
            ' The row is late-bound as Object, so the same property names work on every client
            ' type in the list.
            Dim row As Object = NewClientEntity(translator)
            row.isNew = True
            row.InsertStfpID = inserter
            ' A new row has its InsertStfpID replaced by the translator's staff.
            Assert.Equal(staff, ToService(translator, row).InsertStfpID)
            row.isNew = False
            ' A row that is not new keeps the inserter it already had.
            Assert.Equal(inserter, ToService(translator, row).InsertStfpID)
        Next
        ' A changed row gets it as its modifier; an unchanged one keeps the modifier it was read with.
        For Each translator As IEntityTranslator In {New ParticipantRiskCodeTranslator(staff), New ProgramTypeTranslator(staff),
                New SerializedInventoryCategoryTranslator(staff), New SerializedInventoryTypeTranslator(staff), New SystemParameterTranslator(staff),
                New WaitListCriteriaTranslator(staff, Nothing), New AppointmentDurationTranslator(staff, Nothing), New VendorPeerGroupCalcRangeTranslator(staff),
                New CodeTranslator(staff)}
            ' The second list differs from the first: it adds the system parameter and code
            ' translators and leaves out two from the first list.
            Dim row As Object = NewClientEntity(translator)
            row.InsertStfpID = inserter
            row.ModifyStfpID = modifier
            ' An unchanged row keeps the modifier it was read with.
            Assert.Equal(modifier, ToService(translator, row).ModifyStfpID)
            row.isChanged = True
            ' Setting isChanged makes the translator's staff the modifier.
            Assert.Equal(staff, ToService(translator, row).ModifyStfpID)
        Next
    End Sub

    <Fact()> _
    Public Sub EditedLocalDatesGoBackToTheServerInUTC()
        ' The previous TZ value is kept so the Finally block can restore it.
        Dim zone As String = Environment.GetEnvironmentVariable("TZ")
        Environment.SetEnvironmentVariable("TZ", "America/New_York")
        ' The runtime caches the local zone, so the cache is cleared for the new TZ to take
        ' effect.
        TimeZoneInfo.ClearCachedData()
        Try
            ' The saved value is 14:00 UTC. Each row's "AsSaved" fields hold this server value.
            Dim saved As New Date(2026, 3, 4, 14, 0, 0, DateTimeKind.Utc)
            Dim edited As New Date(2026, 3, 5, 9, 0, 0)
            For Each translator As IEntityTranslator In {New DetailProductReadOnlyTranslator(), New FoodRuleForProfileTranslator(), New WaitListCriteriaTranslator()}
                Dim row As Object = NewClientEntity(translator)
                row.EffectiveDtAsSaved = saved
                ' The effective date is the saved value shown in local time, so it is unedited and
                ' must go back exactly as saved.
                row.EffectiveDt = saved.ToLocalTime()
                row.EndDtAsSaved = saved
                ' The end date is edited to 09:00 local.
                row.EndDt = edited
                Dim sent As Object = ToService(translator, row)
                Assert.Equal(saved, CDate(sent.EffectiveDt))
                ' Under New York standard time, five hours behind UTC, 09:00 local goes back as
                ' 14:00.
                Assert.Equal(New Date(2026, 3, 5, 14, 0, 0), CDate(sent.EndDt))
            Next
        Finally
            Environment.SetEnvironmentVariable("TZ", zone)
            ' The zone cache is cleared again so later tests see the restored zone.
            TimeZoneInfo.ClearCachedData()
        End Try
    End Sub

    Private Shared Function NewClientEntity(ByVal translator As IEntityTranslator) As Object
        ' The translator's base type is generic. Its first type argument is the client entity
        ' type, created here with its parameterless constructor.
        Return Activator.CreateInstance(translator.GetType().BaseType.GetGenericArguments()(0))
    End Function

    ''' <summary>
    ''' The service entity the translator makes of a client entity, or of a new one when none is given.
    ''' </summary>
    Private Shared Function ToService(ByVal translator As IEntityTranslator, ByVal entity As Object) As Object
        Dim service As New EntityTranslatorService()
        service.RegisterEntityTranslator(translator)
        ' The second type argument is the service entity type. The translator is registered on a
        ' new service of its own, and a fresh client entity is used when none is given.
        Return translator.Translate(service, translator.GetType().BaseType.GetGenericArguments()(1), If(entity, NewClientEntity(translator)))
    End Function

End Class
