' Refreshes the client-side caches each application module needs by comparing server
' cache-configuration versions with a locally stored version map. Each module entry point
' (GetCSCache, GetOPCache, GetSWCache, GetFMCache, GetSCCache, GetVMCache) reads the config list
' and the version map, runs per-key refresh methods, and writes the map back through
' UpdateCacheVersions only when at least one key changed. Most refresh methods come in pairs: a
' wrapper calls CheckIfVersionChanged for its key and passes the flag to a worker overload, which
' reloads data only when the flag is true. Workers and the version map serialize on interned
' string literals used as SyncLock targets, so every lock on the same literal in the process
' shares one monitor. Cache writes retry on isolated-storage and I/O failures with a two-second
' pause.
Imports TALMEBEX.CacheConfigController.Interface.BusinessEntities
Imports TALMEBEX.CacheConfigController.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library
Imports TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities
Imports TALMEBEX.SystemAdminProxyService
Imports TALMEBEX.WaitListController.Interface.BusinessEntities
Imports System.Collections.Concurrent
Imports System.IO
Imports System.IO.IsolatedStorage
Imports TALMEBEX.ZipCodeLookUpController.Interface.BusinessEntities
Imports TALMEBEX.NutritionClassTitlesController.Interface.BusinessEntities
Imports TALMEBEX.VendorManagementController.Interface.Services
Imports TALMEBEX.VendorManagementController.Interface.BusinessEntities
Imports TALMEBEX.SystemAdminVMProxyService
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.CacheConfigController.EntityTranslators
Imports System.Threading
Imports EBTMessageTypeController.Interface.BusinessEntities
Namespace Services
Partial Public Class CacheConfigService
    Implements ICacheConfigService, IDisposable


    ''' <summary>
    ''' ConcurrentBag overload used by GetFMCache's task; the change check runs against the "FMNP"
    ''' key, not a key named after the method.
    ''' </summary>
    Private Function GetFMGrowingSeason(ByVal configList As ConcurrentBag(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean

        Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "FMNP")
        ' The worker overload with the extra True argument performs the reload; this wrapper only
        ' supplies the flag and reports it back so the caller can decide whether to persist the
        ' version map.
        GetFMGrowingSeason(versionChanged, True)
        Return versionChanged

    End Function

    ''' <summary>
    ''' Reloads the state list into the "State" cache only when the caller found a version change;
    ''' on false nothing is locked, fetched or written.
    ''' </summary>
    Private Sub GetStates(ByVal versionChanged As Boolean)

        If versionChanged Then
            ' A string literal is interned, so this lock is shared with any other code locking on
            ' "State" and keeps two concurrent reloads from interleaving their flush-and-add.
            SyncLock "State" 'lock the operation to relay

                InstantiateSystemAdminProxyService()
                Dim userId As String = _loginService.GetUserApplicationSetting().UserID
                Dim translator As New AdminUtilityDatasetTranslator()
                Dim listTranslator As New StateReadOnlyTranslator()
                ' Both translators must be registered before Translate so the dataset and its
                ' nested state list can be converted; they are removed in the Finally so they do
                ' not stay registered after the call, even when the proxy call throws.
                _translatorService.RegisterEntityTranslator(translator)
                _translatorService.RegisterEntityTranslator(listTranslator)
                Dim adminUtilityDatasetEntity As cAdminUtilityDatasetEntity
                Try
                    adminUtilityDatasetEntity = _translatorService.Translate(Of cAdminUtilityDatasetEntity)(_systemAdminProxyService.GetAllStates())
                Finally
                    _translatorService.RemoveEntityTranslator(translator)
                    _translatorService.RemoveEntityTranslator(listTranslator)
                End Try
                ' Retry loop: the check runs before the increment, so the write is attempted
                ' NumericConstants.Five + 2 times in total (counts zero through Five + 1) with a
                ' two-second sleep after each failed attempt except the last.
                Dim retryCount As Byte = NumericConstants.ZeroByte
                Dim shouldRetry As Boolean = True
                While shouldRetry
                    Try
                        Dim manager As ApplicationBlocks.Caching.CacheManager = ApplicationBlocks.Caching.CacheFactory.GetCacheManager("State")
                        ' Flushing before Add means the new list replaces the previous one instead
                        ' of colliding with an existing "Data" entry.
                        If manager.Contains("Data") Then
                            manager.Flush()
                        End If
                        manager.Add("Data", adminUtilityDatasetEntity.cStateReadOnlyList)
                        shouldRetry = False
                    Catch ex As IsolatedStorageException
                        ' Only isolated-storage and I/O failures are retried; when the counter
                        ' already exceeds Five the original exception is rethrown unchanged.
                        If retryCount > NumericConstants.Five Then
                            Throw
                        End If
                        retryCount += 1
                        Thread.Sleep(2000)
                    Catch ex As IOException
                        If retryCount > NumericConstants.Five Then
                            Throw
                        End If
                        retryCount += 1
                        Thread.Sleep(2000)
                    Catch ex As Exception
                        Throw
                    End Try

                End While
            End SyncLock
        End If

    End Sub

    ''' <summary>
    ''' Interface overload taking the ClientList form of the config list, used by the sequential
    ''' module loaders.
    ''' </summary>
    Public Function GetStates(ByVal configList As ClientList(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean Implements ICacheConfigService.GetStates

        Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "State")
        GetStates(versionChanged)
        Return versionChanged

    End Function

    ''' <summary>
    ''' ConcurrentBag overload used from tasks in GetCSCache, where the config list is shared by
    ''' many concurrent readers.
    ''' </summary>
    Private Function GetStates(ByVal configList As ConcurrentBag(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean
        Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "State")
        GetStates(versionChanged)
        Return versionChanged
    End Function

    ''' <summary>
    ''' Persists the version map under the "Versions" cache; called by the module loaders only after
    ''' at least one key reported a change.
    ''' </summary>
    Private Sub UpdateCacheVersions(ByVal versions As ConcurrentDictionary(Of String, Short))
        ' Shares the "Versions" lock with GetCacheVersions so a read never sees the map midway
        ' between Flush and Add.
        SyncLock "Versions"
            Dim retryCount As Byte = NumericConstants.ZeroByte
            Dim shouldRetry As Boolean = True
            While shouldRetry
                Try
                    Dim manager As ApplicationBlocks.Caching.CacheManager = ApplicationBlocks.Caching.CacheFactory.GetCacheManager("Versions")
                    ' When no cache manager is returned the write is skipped silently, yet the
                    ' loop still ends because shouldRetry is cleared below.
                    If Not manager Is Nothing Then
                        If manager.Contains("Data") Then
                            manager.Flush()
                        End If
                        manager.Add("Data", versions)
                    End If
                    shouldRetry = False
                Catch ex As IsolatedStorageException
                    If retryCount > NumericConstants.Five Then
                        Throw
                    End If
                    retryCount += 1
                    Thread.Sleep(2000)
                Catch ex As IOException
                    If retryCount > NumericConstants.Five Then
                        Throw
                    End If
                    retryCount += 1
                    Thread.Sleep(2000)
                Catch ex As Exception
                    Throw
                End Try

            End While
        End SyncLock

    End Sub

    ''' <summary>
    ''' Loads the version map, accepting three stored shapes and normalizing each to a
    ''' ConcurrentDictionary(Of String, Short); returns Nothing when no cache manager is available.
    ''' </summary>
    Private Function GetCacheVersions() As ConcurrentDictionary(Of String, Short)

        Dim versions As ConcurrentDictionary(Of String, Short) = Nothing
        ' Same interned-literal lock as UpdateCacheVersions, so reading and rewriting the map are
        ' serialized.
        SyncLock "Versions" 'lock the operation to relay
            Dim retryCount As Byte = NumericConstants.ZeroByte
            Dim shouldRetry As Boolean = True
            While shouldRetry
                Try

                    Dim manager As ApplicationBlocks.Caching.CacheManager = ApplicationBlocks.Caching.CacheFactory.GetCacheManager("Versions")
                    If Not manager Is Nothing Then
                        If manager.Contains("Data") Then
                            Dim cacheEntries As Object = manager.GetData("Data")
                            ' Maps stored with Byte values are converted entry by entry into a new
                            ' Short-valued concurrent dictionary.
                            If TypeOf cacheEntries Is Dictionary(Of String, Byte) Then
                                Dim storedVersions As Dictionary(Of String, Byte) = DirectCast(cacheEntries, Dictionary(Of String, Byte))
                                versions = New ConcurrentDictionary(Of String, Short)
                                For Each cacheKey As String In storedVersions.Keys
                                    Dim cacheVersion As Short = Convert.ToInt16(storedVersions(cacheKey))
                                    ' Each converted Byte version is offset by
                                    ' NumericConstants.FiveTwelve; for example a stored value of 3
                                    ' becomes 3 plus that constant, so Byte-era values are never
                                    ' equal to the same raw number stored later as Short.
                                    cacheVersion += NumericConstants.FiveTwelve
                                    versions.TryAdd(cacheKey, cacheVersion)
                                Next
                            ElseIf TypeOf cacheEntries Is Dictionary(Of String, Short) Then
                                Dim storedVersions As Dictionary(Of String, Short) = DirectCast(cacheEntries, Dictionary(Of String, Short))
                                versions = New ConcurrentDictionary(Of String, Short)
                                For Each cacheKey As String In storedVersions.Keys
                                    Dim cacheVersion As Short = storedVersions(cacheKey)
                                    versions.TryAdd(cacheKey, cacheVersion)
                                Next
                            Else
                                ' Any other stored object is cast directly; an object of an
                                ' unexpected type raises InvalidCastException, which falls to the
                                ' general catch and is rethrown without retry.
                                versions = DirectCast(cacheEntries, ConcurrentDictionary(Of String, Short))
                            End If
                        Else
                            ' With no stored entry, an empty map is created and stored at once, so
                            ' every key will compare as changed against the server config on the
                            ' first run.
                            versions = New ConcurrentDictionary(Of String, Short)
                            manager.Add("Data", versions)
                        End If

                    End If
                    ' Reached only after a successful read or write, so retries resume from the
                    ' top of the Try with a fresh cache manager lookup.
                    shouldRetry = False
                Catch ex As IsolatedStorageException
                    If retryCount > NumericConstants.Five Then
                        Throw
                    End If
                    retryCount += 1
                    Thread.Sleep(2000)
                Catch ex As IOException
                    If retryCount > NumericConstants.Five Then
                        Throw
                    End If
                    retryCount += 1
                    Thread.Sleep(2000)
                Catch ex As Exception
                    Throw
                End Try

            End While
        End SyncLock

        Return versions
    End Function

#Region " CS Methods "

    ''' <summary>
    ''' Refreshes the CS module caches in parallel: one task per key, plus a separately tracked
    ''' session-state task, with all tasks sharing the same config bag and version map.
    ''' </summary>
    Public Sub GetCSCache() Implements ICacheConfigService.GetCSCache

        ' Runs first so the connection mode is established before configs, versions and proxies
        ' are obtained.
        GetConnectionMode()
        ' The ClientList is copied into a ConcurrentBag because many tasks read it at the same
        ' time below.
        Dim configList As ConcurrentBag(Of cCacheConfig) = New ConcurrentBag(Of cCacheConfig)(GetCacheConfigs())
        Dim versions As ConcurrentDictionary(Of String, Short) = GetCacheVersions()
        Dim cacheChanged As Boolean = False

        ' All four proxies are created up front, before any task starts, because the tasks run in
        ' parallel and call into them without instantiating them again.
        InstantiateSystemAdminCSProxyService()
        InstantiateSystemAdminProxyService()
        InstantiateSystemAdminOPProxyService()
        InstantiateFoodManagementProxyService()
        Try
            ' Session validity is checked on this thread before any task starts; if it throws, the
            ' catch below rethrows it and no cache work begins.
            _systemAdminProxyService.IsMySessionGood()
            Dim nutritionSessionStateChanged As Boolean = False

            ' The session-state key runs as its own task and its flag is captured by a
            ' continuation, so it is merged separately from the list of refresh tasks.
            Dim nutritionSessionValidState As Task(Of Boolean) = Task(Of Boolean).Factory.StartNew(Function() _
                                                                                                          ClearCache(configList, versions, "NutritionSessionValidState"))
            Dim sessionStateContinuation As Task = nutritionSessionValidState.ContinueWith(Sub(t)
                                                                                               nutritionSessionStateChanged = t.Result
                                                                                           End Sub)
            ' Every task returns whether its key's version changed; ClearCache entries and Get
            ' entries both follow that contract.
            Dim tasks As New List(Of Task(Of Boolean))()
            tasks.Add(Task(Of Boolean).Factory.StartNew(Function() ClearCache(configList, versions, "FirstNames")))
            tasks.Add(Task(Of Boolean).Factory.StartNew(Function() ClearCache(configList, versions, "LastNames")))
            tasks.Add(Task(Of Boolean).Factory.StartNew(Function() ClearCache(configList, versions, "Extensions")))
            tasks.Add(Task(Of Boolean).Factory.StartNew(Function() ClearCache(configList, versions, "DnQCodes")))
            tasks.Add(Task(Of Boolean).Factory.StartNew(Function() ClearCache(configList, versions, "NutritionRiskFactorTypes")))
            tasks.Add(Task(Of Boolean).Factory.StartNew(Function() ClearCache(configList, versions, "NutritionRiskDetailCodes")))
            tasks.Add(Task(Of Boolean).Factory.StartNew(Function() ClearCache(configList, versions, "MoveOutReasons")))
            tasks.Add(Task(Of Boolean).Factory.StartNew(Function() GetStates(configList, versions)))
            tasks.Add(Task(Of Boolean).Factory.StartNew(Function() GetErrors(configList, versions)))
            tasks.Add(Task(Of Boolean).Factory.StartNew(Function() GetUIOutputImages(configList, versions)))
            tasks.Add(Task(Of Boolean).Factory.StartNew(Function() GetUIOutputTemplates(configList, versions)))
            tasks.Add(Task(Of Boolean).Factory.StartNew(Function() GetNutritionClassTitles(configList, versions)))
            tasks.Add(Task(Of Boolean).Factory.StartNew(Function() GetCodes(configList, versions)))
            tasks.Add(Task(Of Boolean).Factory.StartNew(Function() GetOrganizations(configList, versions)))
            tasks.Add(Task(Of Boolean).Factory.StartNew(Function() GetSystemParams(configList, versions)))
            tasks.Add(Task(Of Boolean).Factory.StartNew(Function() GetNonSerializedInventoryCategory(configList, versions)))
            tasks.Add(Task(Of Boolean).Factory.StartNew(Function() GetAppointmentDetails(configList, versions)))
            tasks.Add(Task(Of Boolean).Factory.StartNew(Function() ClearCache(configList, versions, "DeniedFreeFormReasons")))
            tasks.Add(Task(Of Boolean).Factory.StartNew(Function() ClearCache(configList, versions, "Nutrients")))
            tasks.Add(Task(Of Boolean).Factory.StartNew(Function() ClearCache(configList, versions, "QuantityUnits")))
            tasks.Add(Task(Of Boolean).Factory.StartNew(Function() ClearCache(configList, versions, "FPLevels")))
            tasks.Add(Task(Of Boolean).Factory.StartNew(Function() GetProgramParticipation(configList, versions)))
            tasks.Add(Task(Of Boolean).Factory.StartNew(Function() ClearCache(configList, versions, "PregnancyStatuses")))

            tasks.Add(Task(Of Boolean).Factory.StartNew(Function() GetIncomeGuideline(configList, versions)))

            ' WaitAll throws an AggregateException if any task faulted, which skips the merge and
            ' the version-map write.
            Task.WaitAll(tasks.ToArray())
            ' Waiting on the continuation guarantees nutritionSessionStateChanged has been
            ' assigned before it is read; if the session task faulted, reading t.Result faults the
            ' continuation and this Wait throws.
            sessionStateContinuation.Wait()
            ' All tasks have already finished, so stopping at the first true result only skips
            ' reading the rest; the loop yields true exactly when any task reported a change, e.g.
            ' results false, true, false give true.
            For Each cacheTask As Task(Of Boolean) In tasks
                cacheChanged = cacheTask.Result
                If cacheChanged Then
                    Exit For
                End If
            Next
            ' Folds the session-state flag in, so a change to that key alone is enough to persist
            ' the version map.
            cacheChanged = If(nutritionSessionStateChanged, True, cacheChanged)


        Catch ex As AggregateException
            ' Flatten collapses nested AggregateExceptions, such as one raised by the
            ' continuation's Wait, into a single level before rethrowing.
            Throw ex.Flatten()
        Catch ex As Exception
            Throw
        End Try

        ' The version map is written only when something changed, so an unchanged run performs no
        ' cache write.
        If cacheChanged Then
            UpdateCacheVersions(versions)
        End If

    End Sub

    ''' <summary>
    ''' Sequential counterpart for the OP module; each refresh runs on this thread in order after
    ''' the proxy instantiation it is grouped under.
    ''' </summary>
    Public Sub GetOPCache() Implements ICacheConfigService.GetOPCache

        GetConnectionMode()
        Dim configList As ClientList(Of cCacheConfig) = GetCacheConfigs()
        Dim versions As ConcurrentDictionary(Of String, Short) = GetCacheVersions()
        Dim cacheChanged As Boolean = False

        InstantiateSystemAdminOPProxyService()
        ' If(result, True, cacheChanged) evaluates the refresh call first, so every refresh runs
        ' regardless of earlier results and the flag stays true once set; for example false, true,
        ' false ends with true.
        cacheChanged = If(GetNonSerializedInventoryCategory(configList, versions), True, cacheChanged)
        cacheChanged = If(GetSerializedInventoryCategory(configList, versions), True, cacheChanged)
        cacheChanged = If(GetCompetencyType(configList, versions), True, cacheChanged)
        cacheChanged = If(GetTimeStudy(configList, versions), True, cacheChanged)
        cacheChanged = If(GetTimeStudyActivityType(configList, versions), True, cacheChanged)

        InstantiateSystemAdminProxyService()
        cacheChanged = If(GetUIOutputImages(configList, versions), True, cacheChanged)
        cacheChanged = If(GetEBTMessageTypes(configList, versions), True, cacheChanged)

        InstantiateSystemAdminCSProxyService()
        cacheChanged = If(GetOrganizations(configList, versions), True, cacheChanged)
        cacheChanged = If(GetCardReaderTexts(configList, versions), True, cacheChanged)

        ' Persists versions once at the end instead of after each key, so the keys changed during
        ' this run are written together.
        If cacheChanged Then
            UpdateCacheVersions(versions)
        End If

    End Sub

    ''' <summary>
    ''' Sequential refresh for the SW module, all following a single system admin proxy
    ''' instantiation.
    ''' </summary>
    Public Sub GetSWCache() Implements ICacheConfigService.GetSWCache

        GetConnectionMode()
        Dim configList As ClientList(Of cCacheConfig) = GetCacheConfigs()
        Dim versions As ConcurrentDictionary(Of String, Short) = GetCacheVersions()
        Dim cacheChanged As Boolean = False

        InstantiateSystemAdminProxyService()
        cacheChanged = If(GetCodes(configList, versions), True, cacheChanged)
        cacheChanged = If(GetErrors(configList, versions), True, cacheChanged)
        cacheChanged = If(GetSystemParams(configList, versions), True, cacheChanged)
        cacheChanged = If(GetUsers(configList, versions), True, cacheChanged)
        cacheChanged = If(GetAgencies(configList, versions), True, cacheChanged)
        cacheChanged = If(GetStates(configList, versions), True, cacheChanged)
        cacheChanged = If(GetUIOutputImages(configList, versions), True, cacheChanged)
        cacheChanged = If(GetPeerGroups(configList, versions), True, cacheChanged)
        cacheChanged = If(GetEBTMessageTypes(configList, versions), True, cacheChanged)
        ' Zip codes go through ClearZipCodes rather than a reload method, yet its flag feeds
        ' cacheChanged the same way.
        cacheChanged = If(ClearZipCodes(configList, versions), True, cacheChanged)

        If cacheChanged Then
            UpdateCacheVersions(versions)
        End If

    End Sub

    ''' <summary>
    ''' FM module refresh using the same task pattern as GetCSCache, with the growing-season key as
    ''' the only task in the list.
    ''' </summary>
    Public Sub GetFMCache() Implements ICacheConfigService.GetFMCache

        GetConnectionMode()
        ' Copied into a ConcurrentBag because the config list is read from the session task and
        ' the growing-season task at the same time.
        Dim configList As ConcurrentBag(Of cCacheConfig) = New ConcurrentBag(Of cCacheConfig)(GetCacheConfigs())
        Dim versions As ConcurrentDictionary(Of String, Short) = GetCacheVersions()
        Dim cacheChanged As Boolean = False
        Dim invalidSessionChange As Boolean = False

        InstantiateFoodManagementProxyService()
        Try
            InstantiateSystemAdminProxyService()
            _systemAdminProxyService.IsMySessionGood()

            ' The FM session-state key is tracked through its own continuation, mirroring
            ' GetCSCache.
            Dim fmSessionValidState As Task(Of Boolean) = Task(Of Boolean).Factory.StartNew(Function() _
                                                                                                   ClearCache(configList, versions, "FMSessionValidState"))
            Dim sessionStateContinuation As Task = fmSessionValidState.ContinueWith(Sub(t)
                                                                                        invalidSessionChange = t.Result
                                                                                    End Sub)
            Dim tasks As New List(Of Task(Of Boolean))()
            tasks.Add(Task(Of Boolean).Factory.StartNew(Function() GetFMGrowingSeason(configList, versions)))

            Task.WaitAll(tasks.ToArray())
            ' Ensures invalidSessionChange is set before it is merged below.
            sessionStateContinuation.Wait()

            For Each cacheTask As Task(Of Boolean) In tasks
                cacheChanged = cacheTask.Result
                If cacheChanged Then
                    Exit For
                End If
            Next
            ' A change in either the session-state key or the growing-season key causes the
            ' version map to be written.
            cacheChanged = If(invalidSessionChange, True, cacheChanged)

        Catch ex As AggregateException
            Throw ex.Flatten()
        Catch ex As Exception
            Throw
        End Try

        If cacheChanged Then
            UpdateCacheVersions(versions)
        End If


    End Sub
    ''' <summary>
    ''' Sequential refresh for the SC module; both proxies are instantiated before the first refresh
    ''' call.
    ''' </summary>
    Public Sub GetSCCache() Implements ICacheConfigService.GetSCCache

        GetConnectionMode()
        Dim configList As ClientList(Of cCacheConfig) = GetCacheConfigs()
        Dim versions As ConcurrentDictionary(Of String, Short) = GetCacheVersions()
        Dim cacheChanged As Boolean = False

        InstantiateSystemAdminProxyService()
        InstantiateSystemAdminCSProxyService()
        cacheChanged = If(GetNutritionTopics(configList, versions), True, cacheChanged)
        cacheChanged = If(GetOrganizations(configList, versions), True, cacheChanged)
        cacheChanged = If(GetIncomeGuideline(configList, versions), True, cacheChanged)
        cacheChanged = If(GetAgencies(configList, versions), True, cacheChanged)
        cacheChanged = If(GetUIOutputImages(configList, versions), True, cacheChanged)
        cacheChanged = If(GetNutritionClassTitles(configList, versions), True, cacheChanged)
        cacheChanged = If(GetProcessingStandards(configList, versions), True, cacheChanged)
        ' Growth data is the last key checked; its flag is merged the same way as the others.
        cacheChanged = If(GetGrowthData(configList, versions), True, cacheChanged)

        If cacheChanged Then
            UpdateCacheVersions(versions)
        End If

    End Sub

    ''' <summary>
    ''' VM module refresh using the parallel task pattern, with the session-state key tracked
    ''' separately as in GetCSCache.
    ''' </summary>
    Public Sub GetVMCache() Implements ICacheConfigService.GetVMCache

        GetConnectionMode()
        Dim configList As ConcurrentBag(Of cCacheConfig) = New ConcurrentBag(Of cCacheConfig)(GetCacheConfigs())
        Dim versions As ConcurrentDictionary(Of String, Short) = GetCacheVersions()
        Dim cacheChanged As Boolean = False


        ' The VM, system admin and food management proxies are all created before the tasks that
        ' may call them start.
        InstantiateSystemAdminVMProxyService()
        InstantiateSystemAdminProxyService()
        InstantiateFoodManagementProxyService()
        Try
            _systemAdminProxyService.IsMySessionGood()
            Dim vmSessionStateChanged As Boolean = False

            ' The continuation below captures this task's result into vmSessionStateChanged once
            ' it finishes.
            Dim vmSessionValidState As Task(Of Boolean) = Task(Of Boolean).Factory.StartNew(Function() _
                                                                                                   ClearCache(configList, versions, "VMSessionValidState"))
            Dim sessionStateContinuation As Task = vmSessionValidState.ContinueWith(Sub(t)
                                                                                        vmSessionStateChanged = t.Result
                                                                                    End Sub)
            Dim tasks As New List(Of Task(Of Boolean))()

            tasks.Add(Task(Of Boolean).Factory.StartNew(Function() GetVendorViolation(configList, versions)))
            ' These calls pass only the config list and run synchronously on this thread while the
            ' first task is already running; their results do not feed cacheChanged.
            GetVendorViolation(configList)
            GetVendorHighRisk(configList)
            tasks.Add(Task(Of Boolean).Factory.StartNew(Function() GetVendorStatusCode(configList, versions)))
            tasks.Add(Task(Of Boolean).Factory.StartNew(Function() GetNutritionTopics(configList, versions)))
            tasks.Add(Task(Of Boolean).Factory.StartNew(Function() GetAgencies(configList, versions)))
            tasks.Add(Task(Of Boolean).Factory.StartNew(Function() GetOrganizations(configList, versions)))
            tasks.Add(Task(Of Boolean).Factory.StartNew(Function() ClearCache(configList, versions, "AgencyTypes")))
            tasks.Add(Task(Of Boolean).Factory.StartNew(Function() ClearCache(configList, versions, "VendorEvaluator")))

            ' Throws an AggregateException if any VM task faulted, which the catch below flattens.
            Task.WaitAll(tasks.ToArray())
            sessionStateContinuation.Wait()

            For Each cacheTask As Task(Of Boolean) In tasks
                cacheChanged = cacheTask.Result
                If cacheChanged Then
                    Exit For
                End If
            Next
            ' Merges the VM session-state flag after its continuation has completed.
            cacheChanged = If(vmSessionStateChanged, True, cacheChanged)

        Catch ex As AggregateException
            Throw ex.Flatten()
        Catch ex As Exception
            Throw
        End Try

        If cacheChanged Then
            UpdateCacheVersions(versions)
        End If


    End Sub

    ''' <summary>
    ''' Compares vendor-service versions for chains, owners and wholesalers against the config list;
    ''' it neither reads nor writes the shared version map and never calls UpdateCacheVersions.
    ''' </summary>
    Public Sub GetVendorCache() Implements ICacheConfigService.GetVendorCache
#Region "VendorCache"

        Dim configList As ClientList(Of cCacheConfig) = GetCacheConfigs()
        ' Each of the three checks is independent; a missing config entry for one key leaves that
        ' collection untouched and does not affect the others.
        GetChain(configList)
        GetOwner(configList)
        GetWholesaler(configList)

#End Region
    End Sub

    ''' <summary>
    ''' Clears the vendor service's chain list when its stored version differs from the config's
    ''' version; it does nothing when no "Chain" entry exists.
    ''' </summary>
    Private Sub GetChain(ByVal configList As ClientList(Of cCacheConfig))
        Dim searchParam As New Hashtable()
        searchParam.Add("CacheKey", "Chain")
        ' The Hashtable acts as a property filter, matching the first config whose CacheKey equals
        ' "Chain".
        Dim cacheConfig As cCacheConfig = configList.FindFirstInTheList(searchParam)
        If Not cacheConfig Is Nothing Then
            Dim cacheVersion As Byte = cacheConfig.CCVersionNr
            Dim vendorService As IVendorService = _workItem.Services.Get(Of IVendorService)(True)
            ' CCVersionNr is read as a Byte and compared with the service's own chain version; for
            ' example service version 4 against config version 5 clears Chains, while equal
            ' versions leave the list in place.
            If vendorService.ChainVersion <> cacheVersion Then
                vendorService.Chains = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same version check as GetChain, applied to the "Owner" key and the service's owner list.
    ''' </summary>
    Private Sub GetOwner(ByVal configList As ClientList(Of cCacheConfig))
        Dim searchParam As New Hashtable()
        searchParam.Add("CacheKey", "Owner")
        Dim cacheConfig As cCacheConfig = configList.FindFirstInTheList(searchParam)
        If Not cacheConfig Is Nothing Then
            Dim cacheVersion As Byte = cacheConfig.CCVersionNr
            Dim vendorService As IVendorService = _workItem.Services.Get(Of IVendorService)(True)
            If vendorService.OwnerVersion <> cacheVersion Then
                vendorService.Owners = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same version check as GetChain, applied to the "Wholesaler" key and the service's wholesaler
    ''' list.
    ''' </summary>
    Private Sub GetWholesaler(ByVal configList As ClientList(Of cCacheConfig))
        Dim searchParam As New Hashtable()
        searchParam.Add("CacheKey", "Wholesaler")
        Dim cacheConfig As cCacheConfig = configList.FindFirstInTheList(searchParam)
        If Not cacheConfig Is Nothing Then
            Dim cacheVersion As Byte = cacheConfig.CCVersionNr
            Dim vendorService As IVendorService = _workItem.Services.Get(Of IVendorService)(True)
            If vendorService.WholesalerVersion <> cacheVersion Then
                vendorService.Wholesalers = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads vendor status codes into the "VendorStatus" cache when the caller found a version
    ''' change; a false flag does nothing.
    ''' </summary>
    Private Sub GetVendorStatusCode(ByVal versionChanged As Boolean)

        If versionChanged Then
            ' Interned-literal lock shared by every reload of this key, so concurrent callers
            ' cannot interleave registration, translation and the cache write.
            SyncLock "VendorStatus" 'lock the operation to relay

                InstantiateSystemAdminVMProxyService()
                Dim translator As New VendorStatusCodeDatasetTranslator()
                Dim listTranslator As New VendorStatusCodeTranslator()
                Dim changeCodeTranslator As New VendorStatusChangeCodeTranslator()
                _translatorService.RegisterEntityTranslator(translator)
                _translatorService.RegisterEntityTranslator(listTranslator)
                ' Three translators are registered because the dataset entity, its status-code
                ' list and its change codes each need their own conversion.
                _translatorService.RegisterEntityTranslator(changeCodeTranslator)

                ' Translation happens inside the lock so the registered translator set stays fixed
                ' for this call.
                Dim vendorStatusCodeDatasetEntity As cVendorStatusCodeDatasetEntity = _translatorService.Translate(Of cVendorStatusCodeDatasetEntity)(_systemAdminVMProxyService.GetVendorStatusCode())
                _translatorService.RemoveEntityTranslator(translator)
                _translatorService.RemoveEntityTranslator(listTranslator)
                _translatorService.RemoveEntityTranslator(changeCodeTranslator)

                Dim retryCount As Byte = NumericConstants.ZeroByte
                Dim shouldRetry As Boolean = True
                While shouldRetry
                    Try
                        ' Same retry scheme as GetStates: isolated-storage and I/O failures are
                        ' retried after a two-second sleep until the counter exceeds
                        ' NumericConstants.Five, and any other exception is rethrown at once.
                        Dim manager As ApplicationBlocks.Caching.CacheManager = ApplicationBlocks.Caching.CacheFactory.GetCacheManager("VendorStatus")
                        If manager.Contains("Data") Then
                            manager.Flush()
                        End If
                        manager.Add("Data", vendorStatusCodeDatasetEntity.cVendorStatusCodeList)
                        shouldRetry = False
                    Catch ex As IsolatedStorageException
                        If retryCount > NumericConstants.Five Then
                            Throw
                        End If
                        retryCount += 1
                        Thread.Sleep(2000)
                    Catch ex As IOException
                        If retryCount > NumericConstants.Five Then
                            Throw
                        End If
                        retryCount += 1
                        Thread.Sleep(2000)
                    Catch ex As Exception
                        Throw
                    End Try

                End While
            End SyncLock
        End If

    End Sub

    ''' <summary>
    ''' ClientList overload: checks the "VendorStatus" key, reloads through the worker and returns
    ''' the change flag to the caller.
    ''' </summary>
    Private Function GetVendorStatusCode(ByVal configList As ClientList(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean

        Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "VendorStatus")
        GetVendorStatusCode(versionChanged)
        Return versionChanged

    End Function

    ''' <summary>
    ''' ConcurrentBag overload used by the GetVMCache task; it checks the same "VendorStatus" key.
    ''' </summary>
    Private Function GetVendorStatusCode(ByVal configList As ConcurrentBag(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean

        Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "VendorStatus")
        GetVendorStatusCode(versionChanged)
        Return versionChanged

    End Function

    ''' <summary>
    ''' Clears the vendor service's violation list when its version differs from the
    ''' "VendorViolation" config entry; a missing entry leaves the list alone.
    ''' </summary>
    Private Sub GetVendorViolation(ByVal configList As ClientList(Of cCacheConfig))
        Dim searchParam As New Hashtable()
        searchParam.Add("CacheKey", "VendorViolation")
        Dim cacheConfig As cCacheConfig = configList.FindFirstInTheList(searchParam)
        If Not cacheConfig Is Nothing Then
            Dim cacheVersion As Byte = cacheConfig.CCVersionNr
            Dim vendorService As IVendorService = _workItem.Services.Get(Of IVendorService)(True)
            ' Only a version mismatch clears VendorViolations; equal versions keep the current
            ' list.
            If vendorService.VendorViolationVersion <> cacheVersion Then
                vendorService.VendorViolations = Nothing
            End If
        End If
    End Sub

#End Region


End Class
End Namespace
