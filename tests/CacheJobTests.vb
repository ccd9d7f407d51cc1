Imports System.Collections.Concurrent
Imports System.Threading
Imports TALMEBEX.ApplicationBlocks.Caching
Imports TALMEBEX.LoginController.Interface.BusinessEntities
Imports Xunit

''' <summary>
''' The cache jobs of ICacheConfigService, each on fresh caches and the shipped data set.
''' </summary>
Public Class CacheJobTests

    <Fact()> _
    Public Sub GetCacheConfigsGivesTheServersConfigs()
        Dim shell As New TestShell()

        Dim agency = shell.Service.GetCacheConfigs().Single(Function(c) c.CacheKey = "Agency")

        ' The expected version is read from the server data set, so this assertion holds whatever
        ' version numbers the data set ships with.
        Assert.Equal(shell.ServerVersion("Agency"), agency.CCVersionNr)
        Assert.True(agency.CheckOnStart)
        ' Compares counts, so the service neither drops nor duplicates any of the server's
        ' configs.
        Assert.Equal(shell.Server.GetCacheConfigs().CacheConfigList.Length, shell.Service.GetCacheConfigs().Count)
    End Sub

    ''' <summary>
    ''' Runs in three phases on one shell: a first load of every cache, then a second run that must
    ''' leave the cached codes as they are, then UpdateCode, which must reload the codes.
    ''' </summary>
    <Fact()> _
    Public Sub SWCacheLoadsEveryCacheOnceAndUpdateCodeReloadsTheCodes()
        Dim shell As New TestShell("Code", "Errors", "SystemParam", "User", "Agency", "State", "UIImage", "PG", "EBTMessage")

        shell.Service.GetSWCache()

        CacheAssert.Loaded("Code", "Errors", "SystemParam", "User", "Agency", "State", "UIImage", "PG", "EBTMessage")
        Assert.Equal(shell.Server.GetListManagement().CodeTypeList.Length, CacheAssert.Count("Code"))
        ' The agency change copied each clinic's flags into the user's cached login data.
        Dim clinics = shell.Server.GetLocalAgencies().LocalAgencyList.SelectMany(Function(a) a.ClinicListList)
        Dim login As cLoginDatasetEntity = TestShell.Cached("UserRole", TestShell.UserId)
        ' Without this check, an empty clinic list would let the loop below pass without checking
        ' anything.
        Assert.NotEmpty(login.cStaffClinicsList)
        For Each staff In login.cStaffClinicsList
            ' Single fails when a staff clinic ID matches no agency clinic, or matches more than
            ' one.
            Dim clinic = clinics.Single(Function(c) c.ID = staff.Cln_ID)
            Assert.Equal(clinic.NDTComputerNm, staff.NDTComputerNm)
            Assert.Equal(clinic.ScheduleIntervalNr, staff.ScheduleIntervalNr)
        Next

        Dim codes As Object = TestShell.Cached("Code")
        shell.Service.GetSWCache()
        ' Assert.Same checks reference identity, so the second run must keep the cached object
        ' itself; reloading an equal copy would fail here.
        Assert.Same(codes, TestShell.Cached("Code"))

        Dim version As Byte = shell.ServerVersion("Code")
        shell.Service.UpdateCode()
        Assert.NotSame(codes, TestShell.Cached("Code"))
        ' The update is expected to raise the server's version for the "Code" cache by exactly
        ' one.
        Assert.Equal(version + 1, shell.ServerVersion("Code"))
    End Sub

    <Fact()> _
    Public Sub CSCacheLoadsItsCachesInParallelAndFlushesTheOnesItDoesNotLoad()
        Dim shell As New TestShell("State", "Errors", "UIImage", "UITemplate", "ClassTitle", "Code", "Organization", "SystemParam", "Inventory", "AptDetail", "PrgType", "IG")
        ' These entries are seeded in caches that GetCSCache does not load, so the Null checks
        ' below can show that the job flushed them.
        CacheFactory.GetCacheManager("FirstNames").Add("Data", "stale")
        CacheFactory.GetCacheManager("NutritionSessionValidState").Add("Data", "stale")

        shell.Service.GetCSCache()

        CacheAssert.Loaded("State", "Errors", "UIImage", "UITemplate", "ClassTitle", "Code", "Organization", "SystemParam", "Inventory", "AptDetail", "PrgType", "IG")
        ' The job stores the server's version beside the data, and that stored version is what
        ' lets the second run below skip the reload.
        Assert.Equal(shell.ServerVersion("AptDetail"), TestShell.Cached("AptDetail", "Version"))
        Assert.Null(TestShell.Cached("FirstNames"))
        Assert.Null(TestShell.Cached("NutritionSessionValidState"))
        ' The versions were stored, so a second run reloads nothing.
        Dim states As Object = TestShell.Cached("State")
        shell.Service.GetCSCache()
        Assert.Same(states, TestShell.Cached("State"))
    End Sub

    <Fact()> _
    Public Sub OPCacheLoadsTheOperationCaches()
        Dim shell As New TestShell("Inventory", "SerialInventory", "Competency", "TS", "TSActType")

        shell.Service.GetOPCache()

        CacheAssert.Loaded("Inventory", "SerialInventory", "Competency", "TS", "TSActType")
    End Sub

    <Fact()> _
    Public Sub FMCacheLoadsTheGrowingSeasonsAndFlushesTheSessionState()
        Dim shell As New TestShell("FMNP")
        ' Seeded as a stale entry so that the Null check after GetFMCache proves the flush.
        CacheFactory.GetCacheManager("FMSessionValidState").Add("Data", "stale")

        shell.Service.GetFMCache()

        CacheAssert.Loaded("FMNP")
        Assert.Null(TestShell.Cached("FMSessionValidState"))
    End Sub

    <Fact()> _
    Public Sub ASessionStateChangeIsStoredEvenWhenItsFlushFinishesLast()
        Dim shell As New TestShell()
        ' Maps each session state cache key to the job that is expected to flush it and record its
        ' change.
        Dim jobs As New Dictionary(Of String, Action) From {
            {"NutritionSessionValidState", AddressOf shell.Service.GetCSCache},
            {"FMSessionValidState", AddressOf shell.Service.GetFMCache},
            {"VMSessionValidState", AddressOf shell.Service.GetVMCache}}

        For Each job As KeyValuePair(Of String, Action) In jobs
            ' A stored legacy version store is read into a copy, so only a save replaces it.
            CacheFactory.GetCacheManager("Versions").Add("Data", New Dictionary(Of String, Short))
            shell.Configs(1, job.Key)
            ' Holding the key's lock keeps the session state flush running after the other loads.
            Dim held As New ManualResetEventSlim()
            Dim holder As New Thread(Sub()
                                         ' String.Intern returns the single pooled instance of the
                                         ' key text, so this lock is taken on the same object as
                                         ' any other SyncLock on that interned key.
                                         SyncLock String.Intern(job.Key)
                                             held.Set()
                                             Thread.Sleep(1000)
                                         End SyncLock
                                     End Sub)
            holder.Start()
            ' Waiting until the holder owns the lock makes sure the job starts only afterwards;
            ' otherwise the job could take the lock first and the late-finishing order would not
            ' be exercised.
            held.Wait()

            job.Value.Invoke()

            ' TryCast gives Nothing while the store is still the plain Dictionary seeded above, so
            ' the assertion also fails when no save replaced it.
            Dim versions = TryCast(TestShell.Cached("Versions"), ConcurrentDictionary(Of String, Short))
            Assert.True(versions IsNot Nothing AndAlso versions.ContainsKey(job.Key), job.Key & " change was not stored")
            ' Joining lets the holder release the lock before the next iteration seeds the store
            ' again and locks a different key.
            holder.Join()
        Next
    End Sub

    <Fact()> _
    Public Sub SCCacheLoadsTheSchedulerCaches()
        Dim shell As New TestShell("Nutrition", "Organization", "IG", "Agency", "UIImage", "ClassTitle", "PrStandard", "CDC")

        shell.Service.GetSCCache()

        CacheAssert.Loaded("Nutrition", "Organization", "IG", "Agency", "UIImage", "ClassTitle", "PrStandard", "CDC")
    End Sub

    <Fact()> _
    Public Sub VMCacheLoadsTheVendorCachesAndClearsStaleVendorLists()
        Dim shell As New TestShell("VendorStatus", "Nutrition", "Agency", "Organization")
        CacheFactory.GetCacheManager("AgencyTypes").Add("Data", "stale")
        ' VendorViolationVersion stays at its default of 0, while VendorHighRiskVersion is set to
        ' the server's version, so only the violations list should be cleared.
        shell.Vendors.VendorViolations = "violations"
        shell.Vendors.VendorHighRisk = "high risk"
        shell.Vendors.VendorHighRiskVersion = shell.ServerVersion("HighRisk")

        shell.Service.GetVMCache()

        CacheAssert.Loaded("VendorStatus", "Nutrition", "Agency", "Organization")
        ' AgencyTypes is another cache that GetVMCache is expected to flush rather than load.
        Assert.Null(TestShell.Cached("AgencyTypes"))
        Assert.Null(shell.Vendors.VendorViolations)
        Assert.Equal("high risk", shell.Vendors.VendorHighRisk)
    End Sub

    <Fact()> _
    Public Sub VendorCacheClearsOnlyTheStaleVendorLists()
        Dim shell As New TestShell()
        shell.Vendors.Chains = "chains"
        shell.Vendors.ChainVersion = shell.ServerVersion("Chain")
        shell.Vendors.Owners = "owners"
        ' Only the owner version is set one above the server's, so Owners is the one list expected
        ' to go to Nothing; Chains and Wholesalers match their server versions and must keep their
        ' values.
        shell.Vendors.OwnerVersion = shell.ServerVersion("Owner") + 1
        shell.Vendors.Wholesalers = "wholesalers"
        shell.Vendors.WholesalerVersion = shell.ServerVersion("Wholesaler")

        shell.Service.GetVendorCache()

        Assert.Equal("chains", shell.Vendors.Chains)
        Assert.Null(shell.Vendors.Owners)
        Assert.Equal("wholesalers", shell.Vendors.Wholesalers)
    End Sub

    <Fact()> _
    Public Sub WICAppointmentCacheLoadsOnlyForANewVersion()
        Dim shell As New TestShell("AptDetail")

        shell.Service.GetWICAppointmentCache()
        Dim durations As Object = TestShell.Cached("AptDetail")
        ' The second call runs with the version already stored, so Assert.Same below requires that
        ' it does not replace the cached durations.
        shell.Service.GetWICAppointmentCache()

        CacheAssert.Loaded("AptDetail")
        Assert.Same(durations, TestShell.Cached("AptDetail"))
        Assert.Equal(shell.ServerVersion("AptDetail"), TestShell.Cached("AptDetail", "Version"))
    End Sub

End Class
