Imports System.Collections.Concurrent
Imports System.Threading
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports TALMEBEX.ApplicationBlocks.Caching
Imports TALMEBEX.CacheConfigController.Interface.BusinessEntities
Imports TALMEBEX.CacheConfigController.Interface.Services
Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Services.FoodManagement.BusinessObjects
Imports Xunit

''' <summary>
''' The versioned single loads, the version bumps of the Update members, the food rule and
''' detail product loads, and the event topics the service subscribes to.
''' </summary>
Public Class UpdateTests

    <Fact()> _
    Public Sub VersionedSingleLoadsLoadTheirCacheWhenTheVersionChanged()
        ' All four caches are emptied and the version dictionary is new, so each key counts as
        ' changed on its first check.
        Dim shell As New TestShell("BFPC", "CardReader", "State", "ProfileFallback")
        Dim service As ICacheConfigService = shell.Service
        Dim configs As ClientList(Of cCacheConfig) = service.GetCacheConfigs()
        Dim versions As New ConcurrentDictionary(Of String, Short)

        Assert.True(service.GetBFPCs(configs, versions))
        ' GetCardReaderTexts is called here with a ConcurrentBag rather than the ClientList.
        Assert.True(service.GetCardReaderTexts(New ConcurrentBag(Of cCacheConfig)(configs), versions))
        Assert.True(service.GetStates(configs, versions))
        Assert.True(service.GetProfileFallbacks(configs, versions))

        CacheAssert.Loaded("BFPC", "CardReader", "State", "ProfileFallback")
        ' A second check with the same version store finds the stored version equal to the
        ' server's and reports no change.
        Assert.False(service.GetStates(configs, versions))
    End Sub

    <Fact()> _
    Public Sub UpdateMembersRaiseTheServerVersionAndReloadTheirCache()
        ' This shell empties no named cache. Each loop pass empties its own cache instead, so
        ' Loaded can prove a reload.
        Dim shell As New TestShell()
        Dim s As ICacheConfigService = shell.Service
        ' Each key is both the cache name and the config key whose server version is checked.
        ' UpdateBFPC and UpdateUser take handler arguments, so they are wrapped in lambdas.
        Dim updates As New Dictionary(Of String, Action) From {
            {"Code", AddressOf s.UpdateCode}, {"Interview", AddressOf s.UpdateInterviewStarter},
            {"SystemParam", AddressOf s.UpdateSystemParam}, {"Agency", AddressOf s.UpdateAgencyClinic},
            {"Survey", AddressOf s.UpdateSurvey}, {"Signature", AddressOf s.UpdateSignature},
            {"BFPC", Sub() s.UpdateBFPC(Nothing, EventArgs.Empty)}, {"CardReader", AddressOf s.UpdateCardReaderText},
            {"BFPCDoc", AddressOf s.UpdateBFPCDoc}, {"WaitList", AddressOf s.UpdateWaitlist},
            {"Educators", AddressOf s.UpdateClinicEducator}, {"Risk", AddressOf s.UpdateRisk},
            {"Nutrition", AddressOf s.UpdateNutritionTopic}, {"ClassTitle", AddressOf s.UpdateNutritionClassTitles},
            {"Inventory", AddressOf s.UpdateOperation}, {"SerialInventory", AddressOf s.UpdateSerializedInventoryItem},
            {"Organization", AddressOf s.UpdateOrganization}, {"User", Sub() s.UpdateUser(Nothing, EventArgs.Empty)},
            {"Institution", AddressOf s.UpdateInstitution}, {"VendorStatus", AddressOf s.UpdateVendorStatusCode},
            {"ClaimErrorCode", AddressOf s.UpdateClaimErrorCode}, {"UIImage", AddressOf s.UpdateUIOutputImages},
            {"PG", AddressOf s.UpdatePeerGroup}, {"PGMinMax", AddressOf s.UpdatePeerGroupCalcRange},
            {"PGWtGeo", AddressOf s.UpdatePeerGroupWeightGeography}, {"PGWeight", AddressOf s.UpdatePeerGroupWeight},
            {"TS", AddressOf s.UpdateTimeStudy}, {"Competency", AddressOf s.UpdateCompetencyType},
            {"TSActType", AddressOf s.UpdateTimeStudyActivityType}, {"IG", AddressOf s.UpdateIncomeGuideline},
            {"PrgType", AddressOf s.UpdateProgramParticipation}, {"PrStandard", AddressOf s.UpdateProcessingStandards},
            {"FMNP", AddressOf s.UpdateFMGrowingSeason}}

        For Each update As KeyValuePair(Of String, Action) In updates
            CacheFactory.GetCacheManager(update.Key).Flush()
            ' The server version is read before the update, so the raise can be measured.
            Dim version As Byte = shell.ServerVersion(update.Key)

            update.Value.Invoke()

            CacheAssert.Loaded(update.Key)
            ' Each update must raise the server version by exactly one.
            Assert.True(version + 1 = shell.ServerVersion(update.Key), update.Key & " version was not raised")
        Next
    End Sub

    <Fact()> _
    Public Sub VendorUpdatesRaiseTheVersionAndDropTheVendorList()
        Dim shell As New TestShell()
        Dim s As ICacheConfigService = shell.Service
        ' Every vendor list is set to a marker string, so the Null checks below show that each
        ' update clears its list.
        shell.Vendors.Chains = "chains"
        shell.Vendors.Owners = "owners"
        shell.Vendors.Wholesalers = "wholesalers"
        shell.Vendors.VendorViolations = "violations"
        shell.Vendors.VendorHighRisk = "high risk"
        ' The versions are read in the same key order as the comparison below.
        Dim before As Byte() = {"Chain", "Owner", "Wholesaler", "VendorViolation", "HighRisk"}.Select(Function(k) shell.ServerVersion(k)).ToArray()

        s.UpdateChain()
        s.UpdateOwner()
        s.UpdateWholeSaler()
        s.UpdateVendorViolation()
        s.UpdateVendorHighRisk()

        ' CByte keeps the expected values in the Byte range so they compare element by element
        ' with ServerVersion.
        Assert.Equal(before.Select(Function(v) CByte(v + 1)).ToArray(), {"Chain", "Owner", "Wholesaler", "VendorViolation", "HighRisk"}.Select(Function(k) shell.ServerVersion(k)).ToArray())
        Assert.Null(shell.Vendors.Chains)
        Assert.Null(shell.Vendors.Owners)
        Assert.Null(shell.Vendors.Wholesalers)
        Assert.Null(shell.Vendors.VendorViolations)
        Assert.Null(shell.Vendors.VendorHighRisk)
    End Sub

    <Fact()> _
    Public Sub UpdateFoodRuleLoadsTheDetailProductsInTheBackgroundAndNotifiesAWaitingCaller()
        Dim shell As New TestShell("FoodRule", "DP")
        Dim notified As New ManualResetEventSlim()
        ' Only a notification carrying Data 1 counts, matching the id passed to IsDataAvailable.
        AddHandler shell.Service.NotifyDetailProductAvailable, Sub(sender, e) If e.Data = 1 Then notified.Set()

        ' Holding the "FoodRule" lock keeps the background load pending until the caller has asked.
        SyncLock "FoodRule"
            shell.Service.UpdateFoodRule()
            ' The product list is cached under "Product" at once, while the detail product load is
            ' still held back by the lock.
            Assert.NotNull(TestShell.Cached("FoodRule", "Product"))
            Dim deadline As Date = Date.Now.AddSeconds(10)
            ' Asking while the load is held back is the waiting caller. The loop stops once the
            ' service reports the data as not available, or after ten seconds.
            While shell.Service.IsDataAvailable(1) AndAlso Date.Now < deadline
                Thread.Sleep(10)
            End While
        End SyncLock

        ' Once the lock is released, the background load must finish and raise the notification
        ' within ten seconds.
        Assert.True(notified.Wait(10000))
        CacheAssert.Loaded("DP")
        Assert.True(shell.Service.IsDataAvailable(1))
    End Sub

    <Fact()> _
    Public Sub ResetForwardFacingIDsClearsTheIDsOfAnotherBuildOnly()
        ' The "FFId" cache starts empty, so only the entries added below are in it.
        Dim shell As New TestShell("FFId")
        Dim ids As CacheManager = CacheFactory.GetCacheManager("FFId")
        ids.Add("Version", "0.0.0.1")
        ids.Add("FamilyID", 41)

        shell.Service.ResetForwardFacingIDs()
        ids.Add("MemberID", 7)
        ' The stored version now matches the build, so the second reset must leave MemberID alone.
        shell.Service.ResetForwardFacingIDs()

        Assert.False(ids.Contains("FamilyID"))
        Assert.Equal(System.Windows.Forms.Application.ProductVersion, ids.GetData("Version"))
        Assert.Equal(7, ids.GetData("MemberID"))
    End Sub

    <Fact()> _
    Public Sub EventTopicsReloadTheirCaches()
        ' Four caches start empty, and the BFPC and User versions are recorded before the topics
        ' fire.
        Dim shell As New TestShell("DP", "BFPC", "TS", "User")
        Dim service As ICacheConfigService = shell.Service
        Dim versions As Byte() = {shell.ServerVersion("BFPC"), shell.ServerVersion("User")}

        For Each topic As String In {"DetailProductRequested", "BFPCRequested", "TimeStudyCacheRequested"}
            ' The topics are fired with global scope on the root WorkItem, which reaches the
            ' service's subscriptions.
            shell.Root.EventTopics(topic).Fire(Nothing, EventArgs.Empty, shell.Root, PublicationScope.Global)
        Next
        CacheAssert.Loaded("DP", "BFPC", "TS")

        Dim counselors As Object = TestShell.Cached("BFPC")
        shell.Root.EventTopics("UpdateBFPC").Fire(Nothing, EventArgs.Empty, shell.Root, PublicationScope.Global)
        shell.Root.EventTopics("UpdateUser").Fire(Nothing, EventArgs.Empty, shell.Root, PublicationScope.Global)
        ' UpdateBFPC must put a new object in the cache, not keep the old one.
        Assert.NotSame(counselors, TestShell.Cached("BFPC"))
        CacheAssert.Loaded("User")
        ' Both update topics also raise their server versions by one.
        Assert.Equal({CByte(versions(0) + 1), CByte(versions(1) + 1)}, {shell.ServerVersion("BFPC"), shell.ServerVersion("User")})
    End Sub

    <Fact()> _
    Public Sub DetailProductsAvailableStoresTheProductsAndSetsTheContainerFlags()
        Dim shell As New TestShell()
        Dim service As ICacheConfigService = shell.Service
        Dim serverProducts As DetailProductReadOnlyDatasetEntity = shell.Server.GetDetailProductsReadOnly(1)
        Dim detailProduct As DetailProductReadOnly = serverProducts.DetailProductReadOnlyList(0)
        ' The first detail product is given dates that span today, so its container should count
        ' as having active detail products.
        detailProduct.EffectiveDt = Date.Today.AddYears(-1)
        detailProduct.EndDt = Date.Today.AddYears(1)
        ' Only this container has the first product's PCon_ID. The other has a new Guid that
        ' matches nothing.
        Dim withProducts As New cProdContainerReadOnly With {.ID = detailProduct.PCon_ID}
        Dim without As New cProdContainerReadOnly With {.ID = Guid.NewGuid()}
        Dim product As New cProductReadOnly()
        product.cProdContainerReadOnlyList.AddRange({withProducts, without})
        ' The product list is seeded under "Product" so the handler has containers to flag.
        CacheFactory.GetCacheManager("FoodRule").Add("Product", New ClientList(Of cProductReadOnly)({product}))
        ' Any earlier "DetailProduct" item is removed, so the polling below only sees the one the
        ' handler adds.
        If shell.Root.Items.Contains("DetailProduct") Then shell.Root.Items.Remove(shell.Root.Items("DetailProduct"))

        shell.Root.EventTopics("DetailProductsAvailable").Fire(Nothing, New TALMEBEX.Infrastructure.Interface.EventArgs(Of DetailProductReadOnlyDatasetEntity)(serverProducts), shell.Root, PublicationScope.Global)
        Dim deadline As Date = Date.Now.AddSeconds(10)
        ' The handler finishes in the background, so the test polls for the item for up to ten
        ' seconds.
        While Not shell.Root.Items.Contains("DetailProduct") AndAlso Date.Now < deadline
            Thread.Sleep(10)
        End While

        ' The item holds one entry per server detail product.
        Assert.Equal(serverProducts.DetailProductReadOnlyList.Length, DirectCast(shell.Root.Items("DetailProduct"), ICollection).Count)
        Dim cached As ClientList(Of cProductReadOnly) = TestShell.Cached("FoodRule", "Product")
        Assert.True(cached(0).cProdContainerReadOnlyList(0).ContainsDetailProducts)
        Assert.True(cached(0).cProdContainerReadOnlyList(0).ContainsActiveDetailProducts)
        ' A container with no matching detail product stays unflagged.
        Assert.False(cached(0).cProdContainerReadOnlyList(1).ContainsDetailProducts)
        ' The value under "DetailProduct" is compared as a boxed Boolean, so Nothing would fail
        ' this check.
        Assert.Equal(False, TestShell.Cached("FoodRule", "DetailProduct"))
    End Sub

End Class
