' Keeps locally cached reference data in step with per-key version numbers held in cache-config
' records, and reloads or clears a cache when its version moves. Each Update* handler raises one
' key's stored version and then reloads that key, either through UpdateCacheVersion plus the
' matching Get* loader, or, for the vendor keys, by wrapping and saving the version itself and
' then clearing the vendor service's property. The check methods compare a key's version with a
' version dictionary through CheckIfVersionChanged and reload only on a change. Loaded data goes
' into named cache managers as a "Data" item, sometimes paired with a "Version" item. Writers lock
' on a string literal, and some retry briefly on storage I/O errors.
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.SystemAdminProxyService
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.CacheConfigController.Interface.BusinessEntities
Imports TALMEBEX.FoodManagementProxyService
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.CacheConfigController.Interface.Services
Imports TALMEBEX.CardReaderTextController.Interface.BusinessEntities
Imports TALMEBEX.ProgramParticipationController.Interface.BusinessEntities
Imports TALMEBEX.ProcessingStandardsController.Interface.BusinessEntities
Imports TALMEBEX.ProfileFallbackController.Interface.BusinessEntities
Imports TALMEBEX.IncomeGuidelineController.Interface.BusinessEntities
Imports TALMEBEX.VendorManagementController.Interface.BusinessEntities
Imports TALMEBEX.VendorManagementController.Interface.Services
Imports TALMEBEX.PeerGroupController.Interface.BusinessEntities
Imports TALMEBEX.UIOutputTemplateController.Interface.BusinessEntities
Imports TALMEBEX.ClinicEducatorController.Interface.BusinessEntities
Imports TALMEBEX.SystemAdminOPProxyService
Imports TALMEBEX.SystemAdminVMProxyService
Imports TALMEBEX.WicAppointmentDetailsController.Interface.BusinessEntities
Imports TALMEBEX.WaitListController.Interface.BusinessEntities
Imports TALMEBEX.SystemAdminCSProxyService
Imports TALMEBEX.ApplicationBlocks
Imports TALMEBEX.Infrastructure.Interface.WICExtensions

Imports System.Windows.Forms
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities.dto
Imports System.Collections.Generic
Imports System.Collections.Concurrent
Imports TALMEBEX.SystemAdminSchedulerProxyService

Namespace Services


Partial Public Class CacheConfigService
    Implements ICacheConfigService, IDisposable
    'injected by CAB


    ''' <summary>
    ''' Checks the "VendorViolation" key and returns whether it changed.
    ''' </summary>
    Private Function GetVendorViolation(ByVal configList As ConcurrentBag(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean
        ' Returns only the comparison result. Unlike the Sub overload below, it does not clear the
        ' vendor service's cached violations.
        Return CheckIfVersionChanged(configList, versions, "VendorViolation")
    End Function

    ''' <summary>
    ''' Clears the vendor service's cached violations when the "VendorViolation" record's version
    ''' differs from the version the service holds, so the service must fetch them again. If there
    ''' is no such record, nothing changes.
    ''' </summary>
    Private Sub GetVendorViolation(ByVal configList As ConcurrentBag(Of cCacheConfig))
        Dim thisConfig As cCacheConfig = (From cacheConfig As cCacheConfig In configList
                                         Where cacheConfig.CacheKey.EqualsMe("VendorViolation")).FirstOrDefault()
        If thisConfig IsNot Nothing Then
            Dim newVersion As Byte = thisConfig.CCVersionNr
            Dim VendorService As IVendorService = _workItem.Services.Get(Of IVendorService)(True)
            ' Example: the service holds 3 and the record says 4, so VendorViolations is set to
            ' Nothing; if both are 4, the cached list stays.
            If VendorService.VendorViolationVersion <> newVersion Then
                VendorService.VendorViolations = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same high-risk check as the ConcurrentBag overload below, but it finds the "HighRisk" record
    ''' with FindFirstInTheList and Hashtable criteria instead of a LINQ query.
    ''' </summary>
    Private Sub GetVendorHighRisk(ByVal configList As ClientList(Of cCacheConfig))
        Dim criterias As New Hashtable
        criterias.Add("CacheKey", "HighRisk")
        Dim thisConfig As cCacheConfig = configList.FindFirstInTheList(criterias)
        If thisConfig IsNot Nothing Then
            Dim newVersion As Byte = thisConfig.CCVersionNr
            Dim VendorService As IVendorService = _workItem.Services.Get(Of IVendorService)(True)
            If VendorService.VendorHighRiskVersion <> newVersion Then
                VendorService.VendorHighRisk = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the vendor service's high-risk data only when the "HighRisk" record's version no
    ''' longer matches VendorHighRiskVersion. A missing record leaves the data untouched.
    ''' </summary>
    Private Sub GetVendorHighRisk(ByVal configList As ConcurrentBag(Of cCacheConfig))
        Dim thisConfig As cCacheConfig = (From cacheConfig As cCacheConfig In configList
         Where cacheConfig.CacheKey.EqualsMe("HighRisk")).FirstOrDefault()
        If thisConfig IsNot Nothing Then
            Dim newVersion As Byte = thisConfig.CCVersionNr
            Dim VendorService As IVendorService = _workItem.Services.Get(Of IVendorService)(True)
            If VendorService.VendorHighRiskVersion <> newVersion Then
                VendorService.VendorHighRisk = Nothing
            End If
        End If
    End Sub

#Region "Configure Get Method"

    ''' <summary>
    ''' Does nothing unless versionChanged is True. Otherwise it fetches profile fallbacks through
    ''' the food management proxy, translates them, and stores the list as the "Data" item of the
    ''' "ProfileFallback" cache. suppressRelogin is passed straight to the proxy call.
    ''' </summary>
    Private Sub GetProfileFallbacks(ByVal versionChanged As Boolean, ByVal suppressRelogin As Boolean)
        If Not versionChanged Then Exit Sub
        InstantiateFoodManagementProxyService()
        Dim userName As String = _loginService.GetUserApplicationSetting.UserID
        Dim profileFallbackReadOnlyDatasetEntity As cProfileFallbackReadOnlyDatasetEntity
        Dim profileFallbackDatasetTranslator As New EntityTranslators.ProfileFallbackReadOnlyDatasetTranslator
        Dim profileFallbackTranslator As New EntityTranslators.ProfileFallbackReadOnlyTranslator

        ' The translators are registered only for this one Translate call and are removed right
        ' after it.
        _translatorService.RegisterEntityTranslator(profileFallbackDatasetTranslator)
        _translatorService.RegisterEntityTranslator(profileFallbackTranslator)

        profileFallbackReadOnlyDatasetEntity = _translatorService.Translate(Of cProfileFallbackReadOnlyDatasetEntity)(_foodManagementProxyService.GetProfileFallbacks(suppressRelogin))

        _translatorService.RemoveEntityTranslator(profileFallbackDatasetTranslator)
        _translatorService.RemoveEntityTranslator(profileFallbackTranslator)
        ' Retry loop for cache storage errors: counter is checked before it is raised, so failures
        ' at counter 0 to 3 sleep 2 seconds and try again. The fifth consecutive failure (counter
        ' 4) is rethrown, so the longest wait is about 8 seconds. Any other exception is rethrown
        ' at once.
        Dim counter As Byte = 0
        Dim needLoop As Boolean = True
        While needLoop
            Try
                Dim cm As Caching.CacheManager = Caching.CacheFactory.GetCacheManager("ProfileFallback")
                If cm.Contains("Data") Then
                    ' Flush empties the whole "ProfileFallback" cache manager, not just the "Data"
                    ' item, before the new list is added.
                    cm.Flush()
                End If
                cm.Add("Data", profileFallbackReadOnlyDatasetEntity.cProfileFallbackReadOnlyList)
                needLoop = False
            Catch ex As System.IO.IsolatedStorage.IsolatedStorageException
                If counter > 3 Then
                    Throw
                Else
                    counter = counter + 1
                    System.Threading.Thread.Sleep(2000)
                End If
            Catch ex As System.IO.IOException
                If counter > 3 Then
                    Throw
                Else
                    counter = counter + 1
                    System.Threading.Thread.Sleep(2000)
                End If
            Catch ex As Exception
                Throw
            End Try
        End While
    End Sub

    ''' <summary>
    ''' Loads with suppressRelogin set to False.
    ''' </summary>
    Private Sub GetProfileFallbacks(ByVal versionChanged As Boolean)
        Try
            GetProfileFallbacks(versionChanged, False)
        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

#Region "Check Cache Version Method"

    ''' <summary>
    ''' Interface entry point for a ClientList of configs. It reloads profile fallbacks with
    ''' suppressRelogin False when the "ProfileFallback" version changed, and returns whether it
    ''' changed.
    ''' </summary>
    Public Function GetProfileFallbacks(ByVal configList As ClientList(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean Implements ICacheConfigService.GetProfileFallbacks
        Dim versionChanged As Boolean
        versionChanged = CheckIfVersionChanged(configList, versions, "ProfileFallback")
        GetProfileFallbacks(versionChanged)
        Return versionChanged
    End Function

    ''' <summary>
    ''' ConcurrentBag counterpart of the method above. The only other difference is that it reloads
    ''' with suppressRelogin True.
    ''' </summary>
    Public Function GetProfileFallbacks(ByVal configList As ConcurrentBag(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean
        Dim versionChanged As Boolean
        versionChanged = CheckIfVersionChanged(configList, versions, "ProfileFallback")
        GetProfileFallbacks(versionChanged, True)
        Return versionChanged
    End Function

#End Region

#Region "Event Consumers - Update Cache Version"

    ''' <summary>
    ''' Each Update* handler of this shape first raises its key's stored version through
    ''' UpdateCacheVersion and then calls the matching loader with True. The version change is
    ''' recorded before the data is reloaded.
    ''' </summary>
    Public Sub UpdateCode() Implements ICacheConfigService.UpdateCode
        UpdateCacheVersion("Code")
        GetCodes(True)
    End Sub

    Public Sub UpdateInterviewStarter() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateInterviewStarter
        UpdateCacheVersion("Interview")
        GetInterviewStarters(True)
    End Sub

    ''' <summary>
    ''' Reloads food rules and then starts a background task for the detail products. The task is
    ''' not awaited, so this method returns before GetDetailProducts finishes.
    ''' </summary>
    Public Sub UpdateFoodRule() Implements ICacheConfigService.UpdateFoodRule
        UpdateCacheVersion("FoodRule")
        Try
            GetFoodRules(True)
            'BFPC details will be loaded automatically asynchronously but in case user click open *prior to* this action has been called, we need to get the data
            Task.Factory.StartNew(Sub()
                                      ' Key 1 in _asyncCallsList is the same kind of entry that
                                      ' IsDataAvailable looks up. Detail products are loaded here
                                      ' only when no entry for call 1 exists.
                                      If Not _asyncCallsList.ContainsKey(1) Then
                                          GetDetailProducts(False, 2)
                                      End If
                                  End Sub)
        Catch aex As AggregateException
            Throw aex.Flatten
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Sub UpdateSystemParam() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateSystemParam
        UpdateCacheVersion("SystemParam")
        GetSystemParams(True)
    End Sub

    ''' <summary>
    ''' Besides reloading agencies under the "Agency" key, it also runs UpdateMyClinics afterwards.
    ''' </summary>
    Public Sub UpdateAgencyClinic() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateAgencyClinic
        UpdateCacheVersion("Agency")
        GetAgencies(True)
        UpdateMyClinics()
    End Sub

    Public Sub UpdateSurvey() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateSurvey
        UpdateCacheVersion("Survey")
        GetSurveys(True)
    End Sub

    Public Sub UpdateSignature() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateSignature
        UpdateCacheVersion("Signature")
        GetSignaturePadPrompts(True)
    End Sub

    ''' <summary>
    ''' Runs when the "UpdateBFPC" event topic is published; the event broker calls it on the
    ''' user-interface thread.
    ''' </summary>
    <EventSubscription("UpdateBFPC", Thread:=ThreadOption.UserInterface)> _
    Public Sub UpdateBFPC(ByVal sender As Object, ByVal e As EventArgs) Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateBFPC
        UpdateCacheVersion("BFPC") 'add 1 to the version
        GetBFPCs(True)
    End Sub

    Public Sub UpdateCardReaderText() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateCardReaderText
        UpdateCacheVersion("CardReader") 'add 1 to the version
        GetCardReaderTexts(True)
    End Sub

    Public Sub UpdateBFPCDoc() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateBFPCDoc
        UpdateCacheVersion("BFPCDoc") 'add 1 to the version
        GetBFPCDocs(True)
    End Sub

    Public Sub UpdateWaitlist() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateWaitlist
        UpdateCacheVersion("WaitList") 'add 1 to the version
        GetWaitList(True)
    End Sub

    Public Sub UpdateClinicEducator() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateClinicEducator
        UpdateCacheVersion("Educators") 'add 1 to the version
        GetClinicEducators(True)
    End Sub

    Public Sub UpdateRisk() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateRisk
        UpdateCacheVersion("Risk")
        GetRisks(True)
    End Sub

    Public Sub UpdateNutritionTopic() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateNutritionTopic
        UpdateCacheVersion("Nutrition") 'add 1 to the version
        GetNutritionTopics(True)
    End Sub

    Public Sub UpdateNutritionClassTitles() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateNutritionClassTitles
        UpdateCacheVersion("ClassTitle") 'add 1 to the version
        GetNutritionClassTitles(True)
    End Sub
    'Update Operation Category Area
    Public Sub UpdateOperation() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateOperation
        ' The "Inventory" key drives the non-serialized inventory categories. Serialized items use
        ' "SerialInventory" in the handler below.
        UpdateCacheVersion("Inventory")
        GetNonSerializedInventoryCategory(True)
    End Sub
    'Update Serialized Item
    Public Sub UpdateSerializedInventoryItem() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateSerializedInventoryItem
        UpdateCacheVersion("SerialInventory")
        GetSerializedInventoryCategory(True)

    End Sub

    Public Sub UpdateOrganization() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateOrganization
        UpdateCacheVersion("Organization")
        GetOrganizations(True)
    End Sub

    ''' <summary>
    ''' Subscribed to the "UpdateUser" topic and run on the user-interface thread, like UpdateBFPC.
    ''' </summary>
    <EventSubscription("UpdateUser", Thread:=ThreadOption.UserInterface)> _
    Public Sub UpdateUser(ByVal sender As Object, ByVal e As EventArgs) Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateUser
        UpdateCacheVersion("User")
        GetUsers(True)
    End Sub

    Public Sub UpdateInstitution() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateInstitution
        UpdateCacheVersion("Institution")
        GetInstitution(True)
    End Sub

    Public Sub UpdateVendorStatusCode() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateVendorStatusCode
        UpdateCacheVersion("VendorStatus")
        GetVendorStatusCode(True)
    End Sub

    Public Sub UpdateClaimErrorCode() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateClaimErrorCode
        UpdateCacheVersion("ClaimErrorCode")
        GetClaimErrorCode(True)
    End Sub

    ''' <summary>
    ''' Vendor chains do not go through UpdateCacheVersion. This method raises the "Chain" record's
    ''' version itself, saves only that record, and clears the vendor service's Chains so they load
    ''' again. It needs a "Chain" entry in the list returned by GetCacheConfigs.
    ''' </summary>
    Public Sub UpdateChain() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateChain
        Dim configList As ClientList(Of cCacheConfig) = GetCacheConfigs()
        Dim criterias As New Hashtable
        criterias.Add("CacheKey", "Chain")
        Dim thisConfig As cCacheConfig = configList.FindFirstInTheList(criterias)
        ' Wraps before the increment: 255 becomes 0 and then 1, so the version stays within 1 to
        ' 255 on this path. Otherwise 254 simply becomes 255.
        If thisConfig.CCVersionNr = 255 Then
            thisConfig.CCVersionNr = 0
        End If
        thisConfig.CCVersionNr += 1
        Dim datasetEntity As New cCacheConfigDatasetEntity
        datasetEntity.cCacheConfigList.Add(thisConfig)
        ' The dataset holds just this one record, so only the "Chain" version is written.
        SaveCacheConfigs(datasetEntity)
        Dim vendorService As IVendorService = _workItem.Services.Get(Of IVendorService)(True)
        vendorService.Chains = Nothing
    End Sub

    ''' <summary>
    ''' Same wrap, save and clear sequence as UpdateChain, applied to the "Owner" record and the
    ''' service's Owners.
    ''' </summary>
    Public Sub UpdateOwner() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateOwner
        Dim configList As ClientList(Of cCacheConfig) = GetCacheConfigs()
        Dim criterias As New Hashtable
        criterias.Add("CacheKey", "Owner")
        Dim thisConfig As cCacheConfig = configList.FindFirstInTheList(criterias)
        If thisConfig.CCVersionNr = 255 Then
            thisConfig.CCVersionNr = 0
        End If
        thisConfig.CCVersionNr += 1
        Dim datasetEntity As New cCacheConfigDatasetEntity
        datasetEntity.cCacheConfigList.Add(thisConfig)
        SaveCacheConfigs(datasetEntity)
        Dim vendorService As IVendorService = _workItem.Services.Get(Of IVendorService)(True)
        vendorService.Owners = Nothing
    End Sub

    Public Sub UpdateWholeSaler() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateWholeSaler
        Dim configList As ClientList(Of cCacheConfig) = GetCacheConfigs()
        Dim criterias As New Hashtable
        criterias.Add("CacheKey", "Wholesaler")
        Dim thisConfig As cCacheConfig = configList.FindFirstInTheList(criterias)
        ' This uses the same wrap as UpdateChain, so 255 becomes 1. It expects a "Wholesaler" entry in
        ' configList.
        If thisConfig.CCVersionNr = 255 Then
            thisConfig.CCVersionNr = 0
        End If
        thisConfig.CCVersionNr += 1
        Dim datasetEntity As New cCacheConfigDatasetEntity
        datasetEntity.cCacheConfigList.Add(thisConfig)
        SaveCacheConfigs(datasetEntity)
        Dim vendorService As IVendorService = _workItem.Services.Get(Of IVendorService)(True)
        ' Clearing Wholesalers means the vendor service no longer holds the old list after the
        ' version is saved.
        vendorService.Wholesalers = Nothing
    End Sub

    ''' <summary>
    ''' Raises and saves the "VendorViolation" version like UpdateChain. Instead of clearing the
    ''' service property directly, it passes the list returned by SaveCacheConfigs to
    ''' GetVendorViolation.
    ''' </summary>
    Public Sub UpdateVendorViolation() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateVendorViolation
        Dim configList As ClientList(Of cCacheConfig) = GetCacheConfigs()
        Dim criterias As New Hashtable
        criterias.Add("CacheKey", "VendorViolation")
        Dim thisConfig As cCacheConfig = configList.FindFirstInTheList(criterias)
        If thisConfig.CCVersionNr = 255 Then
            thisConfig.CCVersionNr = 0
        End If
        thisConfig.CCVersionNr += 1
        Dim datasetEntity As New cCacheConfigDatasetEntity
        datasetEntity.cCacheConfigList.Add(thisConfig)
        configList = SaveCacheConfigs(datasetEntity)
        Dim vendorService As IVendorService = _workItem.Services.Get(Of IVendorService)(True)
        ' GetVendorViolation clears the cached violations only if the saved version differs from
        ' the one the vendor service holds.
        GetVendorViolation(configList)
    End Sub

    Public Sub UpdateUIOutputImages() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateUIOutputImages
        UpdateCacheVersion("UIImage")
        GetUIOutputImages(True)
    End Sub

    Public Sub UpdatePG() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdatePeerGroup
        UpdateCacheVersion("PG")
        GetPeerGroups(True)
    End Sub

    Public Sub UpdatePGCalcRange() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdatePeerGroupCalcRange
        UpdateCacheVersion("PGMinMax")
        GetVendorPeerGroupMinMax(True)
    End Sub

    Public Sub UpdatePGGeography() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdatePeerGroupWeightGeography
        UpdateCacheVersion("PGWtGeo")
        GetVendorWeightGeography(True)
    End Sub

    Public Sub UpdatePGWeight() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdatePeerGroupWeight
        UpdateCacheVersion("PGWeight")
        GetVendorWeightFactors(True)
    End Sub

    ''' <summary>
    ''' Same wrap and save as UpdateChain for "HighRisk". It then clears VendorHighRisk
    ''' unconditionally, unlike GetVendorHighRisk, which compares versions first.
    ''' </summary>
    Public Sub UpdateVendorHighRisk() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateVendorHighRisk
        Dim configList As ClientList(Of cCacheConfig) = GetCacheConfigs()
        Dim criterias As New Hashtable
        criterias.Add("CacheKey", "HighRisk")
        Dim thisConfig As cCacheConfig = configList.FindFirstInTheList(criterias)
        If thisConfig.CCVersionNr = 255 Then
            thisConfig.CCVersionNr = 0
        End If
        thisConfig.CCVersionNr += 1
        Dim datasetEntity As New cCacheConfigDatasetEntity
        datasetEntity.cCacheConfigList.Add(thisConfig)
        SaveCacheConfigs(datasetEntity)
        Dim vendorService As IVendorService = _workItem.Services.Get(Of IVendorService)(True)
        vendorService.VendorHighRisk = Nothing
    End Sub


    Public Sub UpdateTimeStudy() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateTimeStudy
        UpdateCacheVersion("TS")
        GetTimeStudy(True)
    End Sub

    Public Sub UpdateCompetencyType() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateCompetencyType
        UpdateCacheVersion("Competency")
        GetCompetencyType(True)
    End Sub

    Public Sub UpdateTimeStudyActivityType() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateTimeStudyActivityType
        UpdateCacheVersion("TSActType")
        GetTimeStudyActivityType(True)
    End Sub

    Public Sub UpdateIncomeGuideline() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateIncomeGuideline
        UpdateCacheVersion("IG")
        GetIncomeGuideline(True)
    End Sub

    Public Sub UpdateProgramParticipation() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateProgramParticipation
        UpdateCacheVersion("PrgType")
        GetProgramParticipation(True)
    End Sub

    Public Sub UpdateProcessingStandards() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateProcessingStandards
        UpdateCacheVersion("PrStandard")
        GetProcessingStandards(True)
    End Sub

    Public Sub UpdateFMGrowingSeason() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateFMGrowingSeason
        UpdateCacheVersion("FMNP")
        GetFMGrowingSeason(True)
    End Sub

#End Region

#Region "InstantiateProxyServices"


    ''' <summary>
    ''' Sets _connected to 0 for a disconnected login and to 1 otherwise, based on the current
    ''' user's application setting.
    ''' </summary>
    Private Sub GetConnectionMode()
        If _workItem.Services.Get(Of ILoginService)(True).GetUserApplicationSetting().IsDisconnectedLogin Then
            _connected = 0
        Else
            _connected = 1
        End If
    End Sub

    ''' <summary>
    ''' Each Instantiate* helper fetches its proxy from the work item's services only while the
    ''' field is still Nothing. Later calls reuse the stored instance.
    ''' </summary>
    Private Sub InstantiateSystemAdminProxyService()
        If _systemAdminProxyService Is Nothing Then
            _systemAdminProxyService = _workItem.Services.Get(Of ISystemAdminProxyService)(True)
        End If
    End Sub

    Private Sub InstantiateSystemAdminSchedulerProxyService()
        If _systemAdminSchedulerProxyService Is Nothing Then
            _systemAdminSchedulerProxyService = _workItem.Services.Get(Of ISystemAdminSchedulerProxyService)(True)
        End If
    End Sub

    Private Sub InstantiateFoodManagementProxyService()
        If _foodManagementProxyService Is Nothing Then
            _foodManagementProxyService = _workItem.Services.Get(Of IFoodManagementProxyService)(True)
        End If
    End Sub

    Private Sub InstantiateSystemAdminOPProxyService()
        If _systemAdminOperationProxyService Is Nothing Then
            _systemAdminOperationProxyService = _workItem.Services.Get(Of ISystemAdminOPProxyService)(True)
        End If
    End Sub

    Private Sub InstantiateSystemAdminCSProxyService()
        If _systemAdminCSProxyService Is Nothing Then
            _systemAdminCSProxyService = _workItem.Services.Get(Of ISystemAdminClinicService)(True)
        End If
    End Sub
    Private Sub InstantiateSystemAdminVMProxyService()
        If _systemAdminVMProxyService Is Nothing Then
            _systemAdminVMProxyService = _workItem.Services.Get(Of ISystemAdminVMProxyService)(True)
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Returns False, meaning there is no need to wait, when callId is already in _asyncCallsList,
    ''' and marks that entry True. An unknown callId returns True and leaves the list unchanged.
    ''' Example: IsDataAvailable(1) with key 1 present sets the entry to True and returns False.
    ''' </summary>
    Public Function IsDataAvailable(ByVal callId As Short) As Boolean Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.IsDataAvailable
        Dim doWait As Boolean = True
        If _asyncCallsList.ContainsKey(callId) Then
            _asyncCallsList(callId) = True
            doWait = False
        End If
        Return doWait
    End Function

    ''' <summary>
    ''' Checks the "AptDetail" key and, when it changed, loads the appointment details through
    ''' GetWICAppointmentCache, which keeps its own "Version" item.
    ''' </summary>
    Private Function GetAppointmentDetails(ByVal configList As ConcurrentBag(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean
        ' The result reflects only the version check: it is True even when GetWICAppointmentCache
        ' finds its own "Version" item already current and skips the load.
        Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "AptDetail")
        If versionChanged Then
            GetWICAppointmentCache()
        End If
        Return versionChanged
    End Function

    ''' <summary>
    ''' Loads appointment durations into the "AptDetail" cache only when the cache's stored
    ''' "Version" is missing or differs from the "AptDetail" record's version. The config list is
    ''' read before the lock is taken.
    ''' </summary>
    Public Sub GetWICAppointmentCache() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.GetWICAppointmentCache
        Dim configList As ClientList(Of cCacheConfig) = GetCacheConfigs()
        ' String literals are interned, so every SyncLock on "AptDetail" in the process uses the
        ' same lock object, and concurrent refreshes of this cache run one at a time.
        SyncLock "AptDetail"
            Dim cm As Caching.CacheManager = Caching.CacheFactory.GetCacheManager("AptDetail")
            Dim criterias As New Hashtable
            criterias.Add("CacheKey", "AptDetail")
            Dim thisConfig As New cCacheConfig
            configList.FindFirstInTheList(criterias, thisConfig)
            If thisConfig IsNot Nothing Then
                Dim cachingConfigVersion As Byte = thisConfig.CCVersionNr
                Dim doLoad As Boolean = True
                ' Without a stored "Version", doLoad stays True. Example: cache version 4 and
                ' record version 5 means a reload; 5 and 5 means the load is skipped.
                If cm.Contains("Version") Then
                    'If account is changed from offline to online
                    Dim cacheAptDetailVersion As Byte = CType(cm.GetData("Version"), Byte)
                    doLoad = cacheAptDetailVersion <> cachingConfigVersion
                End If
                If doLoad Then
                    InstantiateSystemAdminSchedulerProxyService()
                    Dim wicAppointmentDetailsDSTranslator As New EntityTranslators.WICAppointmentDetailsDataSetTranslator
                    Dim appointmentDurationTranslator As New EntityTranslators.AppointmentDurationTranslator
                    _translatorService.RegisterEntityTranslator(wicAppointmentDetailsDSTranslator)
                    _translatorService.RegisterEntityTranslator(appointmentDurationTranslator)
                    Dim wicAppointmentDetailsDSEntity As cWICAppointmentDetailsDataSetEntity = _translatorService.Translate(Of cWICAppointmentDetailsDataSetEntity)(_systemAdminSchedulerProxyService.GetWICAppointmentDetails())
                    _translatorService.RemoveEntityTranslator(wicAppointmentDetailsDSTranslator) : _translatorService.RemoveEntityTranslator(appointmentDurationTranslator)

                    ' Flush also removes the "Version" item, so both items are added again
                    ' together below.
                    If cm.Contains("Data") Then
                        cm.Flush()
                    End If
                    cm.Add("Data", wicAppointmentDetailsDSEntity.cAppointmentDurationList)
                    ' Storing the record's version lets the next call skip the load until the
                    ' record's version changes.
                    cm.Add("Version", cachingConfigVersion)
                End If
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Clears the cached "ErrorID", "FamilyID", "MemberID" and "FINr" items whenever the "FFId"
    ''' cache has no stored version, or its version is empty or differs from the running product
    ''' version. It then records the current product version.
    ''' </summary>
    Public Sub ResetForwardFacingIDs() Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.ResetForwardFacingIDs
        SyncLock "FFId"
            Dim cm As Caching.CacheManager = Caching.CacheFactory.GetCacheManager("FFId")
            If Not cm Is Nothing Then
                Dim clearAllIds As Boolean = False
                If cm.Contains("Version") Then
                    Dim Version As String = CStr(cm.GetData("Version"))
                    ' The comparison is case-insensitive under the current culture. Any version
                    ' stored by a different build of the application therefore triggers the clear.
                    If String.IsNullOrEmpty(Version) OrElse Not Version.Equals(Application.ProductVersion, System.StringComparison.CurrentCultureIgnoreCase) Then clearAllIds = True
                Else
                    clearAllIds = True
                End If
                If clearAllIds Then
                    If cm.Contains("ErrorID") Then cm.Remove("ErrorID")
                    If cm.Contains("FamilyID") Then cm.Remove("FamilyID")
                    If cm.Contains("MemberID") Then cm.Remove("MemberID")
                    If cm.Contains("FINr") Then cm.Remove("FINr")
                    ' Written only after a clear, so later calls under the same product version
                    ' leave the IDs in place.
                    cm.Add("Version", Application.ProductVersion)
                End If
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Replaces the cached settings for userId with appSettings under the "UserSetting" lock, which
    ''' GetUserSettings shares, so a read never overlaps a write in this process.
    ''' </summary>
    Public Sub UpdateUserSettings(ByVal userId As String, ByVal appSettings As Infrastructure.Interface.BusinessEntities.cUserSettings) Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.UpdateUserSettings
        SyncLock "UserSetting"
            'SyncLock key
            Dim retryCounter As Byte = 0
            ' Retries allow up to seven attempts: failures at retryCounter 0 to 5 sleep 2 seconds
            ' each, and the seventh consecutive failure is rethrown, about 12 seconds in total.
            Dim needLoop As Boolean = True
            While needLoop
                Try
                    Dim cm As Caching.CacheManager = Caching.CacheFactory.GetCacheManager("UserSetting")
                    ' Any existing entry is removed first, so the cache holds a single item per
                    ' userId.
                    If cm.Contains(userId) Then
                        cm.Remove(userId)
                    End If
                    cm.Add(userId, appSettings)
                    needLoop = False
                Catch ex As IO.IsolatedStorage.IsolatedStorageException
                    If retryCounter > 5 Then
                        Throw
                    Else
                        retryCounter = retryCounter + 1
                        'occurs sometimes that another process
                        'access a cache file while this process
                        'is accesing it, retry until it is available to be update by this process 
                        System.Threading.Thread.Sleep(2000)
                    End If
                Catch ex As IO.IOException
                    If retryCounter > 5 Then
                        Throw
                    Else
                        retryCounter = retryCounter + 1
                        System.Threading.Thread.Sleep(2000)
                    End If
                Catch ex As Exception
                    Throw
                End Try
            End While
        End SyncLock
    End Sub
    ''' <summary>
    ''' Returns Nothing when userId is not cached or its stored value is Nothing. Otherwise it
    ''' returns the stored settings cast to cUserSettings.
    ''' </summary>
    Public Function GetUserSettings(ByVal userId As String) As Infrastructure.Interface.BusinessEntities.cUserSettings Implements TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService.GetUserSettings
        Dim userSetting As Infrastructure.Interface.BusinessEntities.cUserSettings = Nothing
        SyncLock "UserSetting"
            'SyncLock key
            Dim cm As Caching.CacheManager = Caching.CacheFactory.GetCacheManager("UserSetting")
            If cm.Contains(userId) Then
                If Not cm.GetData(userId) Is Nothing Then
                    userSetting = CType(cm.GetData(userId), Infrastructure.Interface.BusinessEntities.cUserSettings)
                End If
            End If
        End SyncLock
        Return userSetting
    End Function


#Region "IDisposable Support"
    ''' <summary>
    ''' Releases nothing. It only sets disposedValue, so calling Dispose more than once has no
    ''' further effect.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region


End Class
End Namespace
