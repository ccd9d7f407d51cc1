' Refreshes seven cached reference lists: income guidelines, hot card reasons, growth data, blood
' work risk values, risk codes, wait list criteria and vendor peer group min/max ranges. Each
' category has Function overloads that call CheckIfVersionChanged with the category's cache key
' and hand the result to a Sub, which does nothing when the flag is False. Otherwise the Sub
' prepares a proxy service, registers translators on _translatorService, translates the proxy's
' dataset into an entity and removes the translators. It then stores the entity's list under
' "Data" in a CacheManager with that same key, retrying on storage and IO errors. Except for the
' peer group category, the ConcurrentBag overloads pass suppressRelogin True to the proxy call.
#Region " Imports "

Imports TALMEBEX.CacheConfigController.Interface
Imports TALMEBEX.CacheConfigController.Interface.Services
Imports TALMEBEX.CacheConfigController.Interface.BusinessEntities
Imports TALMEBEX.CacheConfigController.Interface.EntitiesDS
Imports TALMEBEX.CacheConfigController.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.IncomeGuidelineController.Interface.BusinessEntities
Imports TALMEBEX.HotCardReasonsController.Interface.BusinessEntities
Imports TALMEBEX.GrowthDataController.Interface.BusinessEntities
Imports TALMEBEX.BloodworkRiskValueController.Interface.BusinessEntities
Imports TALMEBEX.RiskController.Interface.BusinessEntities
Imports TALMEBEX.WaitListController.Interface.BusinessEntities
Imports TALMEBEX.VendorManagementController.Interface.BusinessEntities


Imports TALMEBEX.SystemAdminCSProxyService
Imports TALMEBEX.SystemAdminVMProxyService
Imports TALMEBEX.ApplicationBlocks.Caching
Imports System.Collections.Concurrent
Imports System.Threading
Imports System.IO
Imports System.IO.IsolatedStorage


#End Region

Namespace Services


Partial Public Class CacheConfigService : Implements ICacheConfigService, IDisposable

#Region " Private Members "


#End Region


#Region " Private Methods "


#Region " Income Guideline "

    ''' <summary>
    ''' Reloads the "IG" cache only when versionChanged is True. With False it returns without
    ''' calling the proxy or touching the cache. suppressRelogin goes straight to the proxy call.
    ''' </summary>
    Private Sub GetIncomeGuideline(ByVal versionChanged As Boolean, ByVal suppressRelogin As Boolean)

        If versionChanged Then

            ' Called first because the proxy call below goes through _systemAdminCSProxyService.
            Me.InstantiateSystemAdminCSProxyService()

            Dim translator As New IncomeGuidelinesReadOnlyDatasetTranslator ' to map proxy DS to entity
            Dim listTranslator As New IncomeGuidelineROTranslator
            ' Both translators are registered before Translate runs and removed right after it.
            ' _translatorService therefore holds them only for this one conversion, and both are
            ' available during the same Translate call.
            Me._translatorService.RegisterEntityTranslator(translator)
            Me._translatorService.RegisterEntityTranslator(listTranslator)
            ' The proxy is called once, before the retry loop. A cache write retry reuses this
            ' translated dataset rather than fetching again.
            Dim dataSet As cIncomeGuidelinesReadOnlyDatasetEntity = Me._translatorService.Translate(Of cIncomeGuidelinesReadOnlyDatasetEntity)(Me._systemAdminCSProxyService.GetIncomeGuidelinesReadOnly(suppressRelogin))
            Me._translatorService.RemoveEntityTranslator(translator)
            Me._translatorService.RemoveEntityTranslator(listTranslator)

            ' i counts failed cache writes and never goes above 6, so a Byte is enough. Trace:
            ' failures with i at 0 through 5 each add one and sleep 2000 ms. The seventh failure
            ' sees i = 6, which is > 5, and rethrows. That gives seven attempts and up to 12
            ' seconds of waiting.
            Dim i As Byte = 0
            Dim retry As Boolean = True

            ' The loop runs while retry is True. Setting it to False after Add is what ends the
            ' loop.
            While retry

                Try
                    Dim cacheMgr As CacheManager
                    Try
                        ' If getting the "IG" manager fails for any reason, the isolated storage
                        ' backing store of the same name is flushed and the lookup is tried once
                        ' more. An error from that second lookup falls to the outer catches, so an
                        ' IsolatedStorageException or IOException there still counts as a retry.
                        cacheMgr = CacheFactory.GetCacheManager("IG")
                    Catch ex As Exception
                        Dim storage = New IsolatedStorageBackingStore("IG")
                        storage.Flush()
                        cacheMgr = CacheFactory.GetCacheManager("IG")
                    End Try

                    ' Flush is called on the whole manager, not just the key, whenever an old
                    ' "Data" entry exists. Add then writes the fresh list.
                    If cacheMgr.Contains("Data") Then
                        cacheMgr.Flush()
                    End If
                    ' Only the list from the dataset entity goes into the cache, not the entity
                    ' itself.
                    cacheMgr.Add("Data", dataSet.cIncomeGuidelineROList)
                    retry = False

                Catch ioEx As IsolatedStorageException
                    ' Storage contention is treated as transient. The code waits two seconds and
                    ' loops again with the same dataset.
                    If i > 5 Then
                        Throw
                    Else
                        i += 1
                        Thread.Sleep(2000)
                    End If
                Catch ioex As IOException
                    ' IOException shares the counter i with IsolatedStorageException. A mix of
                    ' both errors still stops after seven attempts.
                    If i > 5 Then
                        Throw
                    Else
                        i += 1
                        Thread.Sleep(2000)
                    End If
                Catch ex As Exception
                    ' Any other exception leaves the loop at once with no retry and no wait.
                    Throw
                End Try

            End While
        End If

    End Sub

    ''' <summary>
    ''' ClientList overload. It checks the version for key "IG" and passes only the flag on, so
    ''' suppressRelogin is not chosen here. The returned flag is the check result, so True means a
    ''' reload ran without throwing.
    ''' </summary>
    Private Function GetIncomeGuideline(ByVal configList As ClientList(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Int16)) As Boolean
        Dim versionChanged As Boolean = Me.CheckIfVersionChanged(configList, versions, "IG")
        Me.GetIncomeGuideline(versionChanged)
        Return versionChanged
    End Function

    ''' <summary>
    ''' ConcurrentBag overload. It makes the same "IG" check but reloads with suppressRelogin True.
    ''' </summary>
    Private Function GetIncomeGuideline(ByVal configList As ConcurrentBag(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Int16)) As Boolean
        Dim versionChanged As Boolean = Me.CheckIfVersionChanged(configList, versions, "IG")
        Me.GetIncomeGuideline(versionChanged, True)
        Return versionChanged
    End Function

#End Region


#Region " Hot Card Reasons "

    ''' <summary>
    ''' Reloads hot card reasons with suppressRelogin False. The Catch only rethrows, so exceptions
    ''' reach the caller unchanged.
    ''' </summary>
    Private Sub GetHotCardReasons(ByVal versionChanged As Boolean)

        Try
            Me.GetHotCardReasons(versionChanged, False)
        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the income guideline reload, using the "HCReason" cache. GetCacheManager has no
    ''' backing-store flush fallback here, so a failure there that isn't an IsolatedStorageException
    ''' or IOException propagates at once.
    ''' </summary>
    Private Sub GetHotCardReasons(ByVal versionChanged As Boolean, ByVal suppressRelogin As Boolean)

        If versionChanged Then

            Me.InstantiateSystemAdminCSProxyService()

            ' The dataset and list translators are both registered before Translate and removed
            ' after it.
            Dim translator As New HotCardReasonDatasetTranslator ' to map proxy DS to entity
            Dim listTranslator As New HotCardReasonReadOnlyTranslator
            Me._translatorService.RegisterEntityTranslator(translator)
            Me._translatorService.RegisterEntityTranslator(listTranslator)
            ' The hot card reasons are fetched once, before the retry loop, so retries reuse this
            ' dataset.
            Dim dataSet As cHotCardReasonDatasetEntity = Me._translatorService.Translate(Of cHotCardReasonDatasetEntity)(Me._systemAdminCSProxyService.GetHotCardReasons(suppressRelogin))
            Me._translatorService.RemoveEntityTranslator(translator)
            Me._translatorService.RemoveEntityTranslator(listTranslator)

            ' Up to seven attempts, with a 2000 ms sleep after each of the first six storage or IO
            ' failures.
            Dim i As Byte = 0
            Dim retry As Boolean = True

            While retry

                Try
                    Dim cacheMgr As CacheManager
                    cacheMgr = CacheFactory.GetCacheManager("HCReason")
                    ' An existing "Data" entry triggers a Flush of the whole "HCReason" manager
                    ' before the new list is added.
                    If cacheMgr.Contains("Data") Then
                        cacheMgr.Flush()

                    End If
                    cacheMgr.Add("Data", dataSet.cHotCardReasonReadOnlyList)
                    retry = False

                Catch ioEx As IsolatedStorageException
                    If i > 5 Then
                        Throw
                    Else
                        i += 1
                        Thread.Sleep(2000)
                    End If
                Catch ioex As IOException
                    If i > 5 Then
                        Throw
                    Else
                        i += 1
                        Thread.Sleep(2000)
                    End If
                Catch ex As Exception
                    Throw
                End Try

            End While
        End If

    End Sub

    ''' <summary>
    ''' Uses "HCReason" both for the version check and, in the Sub, as the cache manager name. The
    ''' two must stay the same.
    ''' </summary>
    Private Function GetHotCardReasons(ByVal configList As ClientList(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Int16)) As Boolean
        Dim versionChanged As Boolean = Me.CheckIfVersionChanged(configList, versions, "HCReason")
        Me.GetHotCardReasons(versionChanged)
        Return versionChanged
    End Function

    ''' <summary>
    ''' ConcurrentBag path: the same check, with relogin suppressed on the proxy call.
    ''' </summary>
    Private Function GetHotCardReasons(ByVal configList As ConcurrentBag(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Int16)) As Boolean
        Dim versionChanged As Boolean = Me.CheckIfVersionChanged(configList, versions, "HCReason")
        Me.GetHotCardReasons(versionChanged, True)
        Return versionChanged
    End Function

#End Region


#Region " Growth Data "

    ''' <summary>
    ''' Reloads growth data with suppressRelogin False and rethrows any exception unchanged.
    ''' </summary>
    Private Sub GetGrowthData(ByVal versionChanged As Boolean)

        Try
            Me.GetGrowthData(versionChanged, False)
        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Growth data is cached under the name "CDC", not a name derived from the method. The version
    ''' check in the overloads below uses the same key.
    ''' </summary>
    Private Sub GetGrowthData(ByVal versionChanged As Boolean, ByVal suppressRelogin As Boolean)

        If versionChanged Then

            Me.InstantiateSystemAdminCSProxyService()

            Dim translator As New GrowthDataDatasetTranslator ' to map proxy DS to entity
            Dim listTranslator As New GrowthDataTranslator
            Me._translatorService.RegisterEntityTranslator(translator)
            Me._translatorService.RegisterEntityTranslator(listTranslator)
            ' The proxy call and translation happen once, outside the retry loop.
            Dim dataSet As cGrowthDataDatasetEntity = Me._translatorService.Translate(Of cGrowthDataDatasetEntity)(Me._systemAdminCSProxyService.GetGrowthData(suppressRelogin))
            Me._translatorService.RemoveEntityTranslator(translator)
            Me._translatorService.RemoveEntityTranslator(listTranslator)

            ' Retry budget: seven attempts in total, with the counter shared between both
            ' storage-related exception types.
            Dim i As Byte = 0
            Dim retry As Boolean = True

            While retry

                Try
                    Dim cacheMgr As CacheManager
                    cacheMgr = CacheFactory.GetCacheManager("CDC")
                    ' A stale "Data" entry causes the whole "CDC" manager to be flushed before
                    ' Add.
                    If cacheMgr.Contains("Data") Then
                        cacheMgr.Flush()
                    End If
                    cacheMgr.Add("Data", dataSet.cGrowthDataList)
                    retry = False

                Catch ioEx As IsolatedStorageException
                    If i > 5 Then
                        Throw
                    Else
                        i += 1
                        Thread.Sleep(2000)
                    End If
                Catch ioex As IOException
                    If i > 5 Then
                        Throw
                    Else
                        i += 1
                        Thread.Sleep(2000)
                    End If
                Catch ex As Exception
                    Throw
                End Try

            End While
        End If

    End Sub

    ''' <summary>
    ''' Checks the "CDC" version, reloads with the single-argument overload, and returns the check
    ''' result.
    ''' </summary>
    Private Function GetGrowthData(ByVal configList As ClientList(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Int16)) As Boolean
        Dim versionChanged As Boolean = Me.CheckIfVersionChanged(configList, versions, "CDC")
        Me.GetGrowthData(versionChanged)
        Return versionChanged
    End Function

    ''' <summary>
    ''' Same check, but reloads with suppressRelogin True.
    ''' </summary>
    Private Function GetGrowthData(ByVal configList As ConcurrentBag(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Int16)) As Boolean
        Dim versionChanged As Boolean = Me.CheckIfVersionChanged(configList, versions, "CDC")
        Me.GetGrowthData(versionChanged, True)
        Return versionChanged
    End Function

#End Region


#Region " Blood Work Risk "

    ''' <summary>
    ''' Reloads blood work risk values with suppressRelogin False and rethrows exceptions unchanged.
    ''' </summary>
    Private Sub GetBWRisks(ByVal versionChanged As Boolean)

        Try
            Me.GetBWRisks(versionChanged, False)
        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Fetches blood work risk values through the CS proxy and caches their list under "Data" in
    ''' the "BWRisk" manager, only when versionChanged is True.
    ''' </summary>
    Private Sub GetBWRisks(ByVal versionChanged As Boolean, ByVal suppressRelogin As Boolean)

        If versionChanged Then

            Me.InstantiateSystemAdminCSProxyService()

            Dim translator As New BloodWorkRiskValueDataSetTranslator ' to map proxy DS to entity
            Dim listTranslator As New BloodRiskValueTranslator
            Me._translatorService.RegisterEntityTranslator(translator)
            Me._translatorService.RegisterEntityTranslator(listTranslator)
            ' The translated entity's cBloodRiskValueList is what the loop below stores.
            Dim dataSet As cBloodWorkRiskValueDataSetEntity = Me._translatorService.Translate(Of cBloodWorkRiskValueDataSetEntity)(Me._systemAdminCSProxyService.GetBloodWorkRiskValues(suppressRelogin))
            Me._translatorService.RemoveEntityTranslator(translator)
            Me._translatorService.RemoveEntityTranslator(listTranslator)

            ' Seven attempts at most. After the sixth storage or IO failure the next one rethrows.
            Dim i As Byte = 0
            Dim retry As Boolean = True

            While retry

                Try
                    Dim cacheMgr As CacheManager
                    cacheMgr = CacheFactory.GetCacheManager("BWRisk")
                    ' The whole "BWRisk" manager is flushed when "Data" is already present.
                    If cacheMgr.Contains("Data") Then
                        cacheMgr.Flush()
                    End If
                    cacheMgr.Add("Data", dataSet.cBloodRiskValueList)
                    retry = False

                Catch ioEx As IsolatedStorageException
                    If i > 5 Then
                        Throw
                    Else
                        i += 1
                        Thread.Sleep(2000)
                    End If
                Catch ioex As IOException
                    If i > 5 Then
                        Throw
                    Else
                        i += 1
                        Thread.Sleep(2000)
                    End If
                Catch ex As Exception
                    Throw
                End Try

            End While
        End If

    End Sub

    ''' <summary>
    ''' "BWRisk" here must match the cache manager name used in the Sub.
    ''' </summary>
    Private Function GetBWRisks(ByVal configList As ClientList(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Int16)) As Boolean
        Dim versionChanged As Boolean = Me.CheckIfVersionChanged(configList, versions, "BWRisk")
        Me.GetBWRisks(versionChanged)
        Return versionChanged
    End Function

    ''' <summary>
    ''' ConcurrentBag path with relogin suppressed on the proxy call.
    ''' </summary>
    Private Function GetBWRisks(ByVal configList As ConcurrentBag(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Int16)) As Boolean
        Dim versionChanged As Boolean = Me.CheckIfVersionChanged(configList, versions, "BWRisk")
        Me.GetBWRisks(versionChanged, True)
        Return versionChanged
    End Function

#End Region


#Region " Risk "


    ''' <summary>
    ''' Reloads risk codes with suppressRelogin False. The Catch only rethrows.
    ''' </summary>
    Private Sub GetRisks(ByVal versionChanged As Boolean)

        Try
            Me.GetRisks(versionChanged, False)
        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Same fetch, translate and cache flow for the "Risk" cache, but with three translators
    ''' instead of two.
    ''' </summary>
    Private Sub GetRisks(ByVal versionChanged As Boolean, ByVal suppressRelogin As Boolean)

        If versionChanged Then

            Me.InstantiateSystemAdminCSProxyService()

            Dim translator As New RiskDatasetTranslator ' to map proxy DS to entity
            Dim listTranslator As New ParticipantRiskCodeTranslator
            ' The priority translator is registered with the other two before Translate and
            ' removed with them afterwards.
            Dim priorityTranslator As New ParticipantRiskCodePriorityTranslator
            Me._translatorService.RegisterEntityTranslator(translator)
            Me._translatorService.RegisterEntityTranslator(listTranslator)
            Me._translatorService.RegisterEntityTranslator(priorityTranslator)
            ' GetRisk is called once, before the retry loop.
            Dim dataSet As cRiskDatasetEntity = Me._translatorService.Translate(Of cRiskDatasetEntity)(Me._systemAdminCSProxyService.GetRisk(suppressRelogin))
            Me._translatorService.RemoveEntityTranslator(translator)
            Me._translatorService.RemoveEntityTranslator(listTranslator)
            Me._translatorService.RemoveEntityTranslator(priorityTranslator)

            Dim i As Byte = 0
            Dim retry As Boolean = True

            While retry

                Try
                    Dim cacheMgr As CacheManager
                    cacheMgr = CacheFactory.GetCacheManager("Risk")
                    If cacheMgr.Contains("Data") Then
                        cacheMgr.Flush()
                    End If
                    ' Only the participant risk code list is put in the cache.
                    cacheMgr.Add("Data", dataSet.cParticipantRiskCodeList)
                    retry = False

                Catch ioEx As IsolatedStorageException
                    If i > 5 Then
                        Throw
                    Else
                        i += 1
                        Thread.Sleep(2000)
                    End If
                Catch ioex As IOException
                    If i > 5 Then
                        Throw
                    Else
                        i += 1
                        Thread.Sleep(2000)
                    End If
                Catch ex As Exception
                    Throw
                End Try

            End While
        End If

    End Sub

    ''' <summary>
    ''' Checks the "Risk" version and reloads through the single-argument overload.
    ''' </summary>
    Private Function GetRisks(ByVal configList As ClientList(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Int16)) As Boolean
        Dim versionChanged As Boolean = Me.CheckIfVersionChanged(configList, versions, "Risk")
        Me.GetRisks(versionChanged)
        Return versionChanged
    End Function

    ''' <summary>
    ''' ConcurrentBag path: the same check, reloading with suppressRelogin True.
    ''' </summary>
    Private Function GetRisks(ByVal configList As ConcurrentBag(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Int16)) As Boolean
        Dim versionChanged As Boolean = Me.CheckIfVersionChanged(configList, versions, "Risk")
        Me.GetRisks(versionChanged, True)
        Return versionChanged
    End Function

#End Region


#Region " Wait List "

    ''' <summary>
    ''' Reloads wait list criteria with suppressRelogin False and rethrows exceptions unchanged.
    ''' </summary>
    Private Sub GetWaitList(ByVal versionChanged As Boolean)

        Try
            Me.GetWaitList(versionChanged, False)
        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Follows the income guideline pattern for the "WaitList" cache, including the fallback that
    ''' flushes the backing store when GetCacheManager fails.
    ''' </summary>
    Private Sub GetWaitList(ByVal versionChanged As Boolean, ByVal suppressRelogin As Boolean)

        If versionChanged Then

            Me.InstantiateSystemAdminCSProxyService()

            Dim translator As New WaitlistDatasetTranslator ' to map proxy DS to entity
            Dim listTranslator As New WaitListCriteriaTranslator
            Me._translatorService.RegisterEntityTranslator(translator)
            Me._translatorService.RegisterEntityTranslator(listTranslator)
            ' The wait list dataset is fetched and translated once, outside the retry loop.
            Dim dataSet As cWaitlistDatasetEntity = Me._translatorService.Translate(Of cWaitlistDatasetEntity)(Me._systemAdminCSProxyService.GetWaitList(suppressRelogin))
            Me._translatorService.RemoveEntityTranslator(translator)
            Me._translatorService.RemoveEntityTranslator(listTranslator)

            Dim i As Byte = 0
            Dim retry As Boolean = True

            While retry

                Try
                    Dim cacheMgr As CacheManager
                    Try
                        ' On any failure, the "WaitList" isolated storage backing store is flushed
                        ' and the lookup is tried once more. Storage or IO errors from that second
                        ' try are retried by the outer loop.
                        cacheMgr = CacheFactory.GetCacheManager("WaitList")
                    Catch ex As Exception
                        Dim storage = New IsolatedStorageBackingStore("WaitList")
                        storage.Flush()
                        cacheMgr = CacheFactory.GetCacheManager("WaitList")
                    End Try

                    ' The whole "WaitList" manager is flushed if "Data" already exists, and then
                    ' the fresh criteria list is added.
                    If cacheMgr.Contains("Data") Then
                        cacheMgr.Flush()
                    End If
                    cacheMgr.Add("Data", dataSet.cWaitListCriteriaList)
                    retry = False

                Catch ioEx As IsolatedStorageException
                    If i > 5 Then
                        Throw
                    Else
                        i += 1
                        Thread.Sleep(2000)
                    End If
                Catch ioex As IOException
                    If i > 5 Then
                        Throw
                    Else
                        i += 1
                        Thread.Sleep(2000)
                    End If
                Catch ex As Exception
                    Throw
                End Try

            End While
        End If

    End Sub

    ''' <summary>
    ''' Checks the "WaitList" version and reloads through the single-argument overload.
    ''' </summary>
    Private Function GetWaitList(ByVal configList As ClientList(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Int16)) As Boolean
        Dim versionChanged As Boolean = Me.CheckIfVersionChanged(configList, versions, "WaitList")
        Me.GetWaitList(versionChanged)
        Return versionChanged
    End Function


    ''' <summary>
    ''' ConcurrentBag path, reloading with suppressRelogin True.
    ''' </summary>
    Private Function GetWaitList(ByVal configList As ConcurrentBag(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Int16)) As Boolean
        Dim versionChanged As Boolean = Me.CheckIfVersionChanged(configList, versions, "WaitList")
        Me.GetWaitList(versionChanged, True)
        Return versionChanged
    End Function

#End Region


#Region " Vendor Peer Group Min Max "

    ''' <summary>
    ''' Unlike the other categories, this Sub has no suppressRelogin parameter. It uses
    ''' _systemAdminVMProxyService, whose GetPeerGroupMinMax takes no arguments, and has no
    ''' backing-store fallback.
    ''' </summary>
    Private Sub GetVendorPeerGroupMinMax(ByVal versionChanged As Boolean)

        If versionChanged Then

            ' The VM proxy is prepared here instead of the CS proxy used by the other categories.
            Me.InstantiateSystemAdminVMProxyService()

            Dim translator As New PeergroupMinMaxDatasetTranslator ' to map proxy DS to entity
            Dim listTranslator As New VendorPeerGroupCalcRangeTranslator
            Me._translatorService.RegisterEntityTranslator(translator)
            Me._translatorService.RegisterEntityTranslator(listTranslator)
            ' The peer group ranges are fetched once and translated before the retry loop.
            Dim dataSet As cPeergroupMinMaxDatasetEntity = Me._translatorService.Translate(Of cPeergroupMinMaxDatasetEntity)(Me._systemAdminVMProxyService.GetPeerGroupMinMax())
            Me._translatorService.RemoveEntityTranslator(translator)
            Me._translatorService.RemoveEntityTranslator(listTranslator)

            ' The same seven-attempt, two-second retry budget as the other categories.
            Dim i As Byte = 0
            Dim retry As Boolean = True

            While retry

                Try
                    Dim cacheMgr As CacheManager
                    cacheMgr = CacheFactory.GetCacheManager("PGMinMax")
                    ' The whole "PGMinMax" manager is flushed when a "Data" entry exists, before
                    ' the range list is added.
                    If cacheMgr.Contains("Data") Then
                        cacheMgr.Flush()
                    End If
                    cacheMgr.Add("Data", dataSet.cVendorPeerGroupCalcRangeList)
                    retry = False

                Catch ioEx As IsolatedStorageException
                    If i > 5 Then
                        Throw
                    Else
                        i += 1
                        Thread.Sleep(2000)
                    End If
                Catch ioex As IOException
                    If i > 5 Then
                        Throw
                    Else
                        i += 1
                        Thread.Sleep(2000)
                    End If
                Catch ex As Exception
                    Throw
                End Try

            End While
        End If

    End Sub

    ''' <summary>
    ''' Both overloads check "PGMinMax" and call the same Sub, so the ClientList and ConcurrentBag
    ''' paths behave identically here.
    ''' </summary>
    Private Function GetVendorPeerGroupMinMax(ByVal configList As ClientList(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Int16)) As Boolean
        Dim versionChanged As Boolean = Me.CheckIfVersionChanged(configList, versions, "PGMinMax")
        Me.GetVendorPeerGroupMinMax(versionChanged)
        Return versionChanged
    End Function

    ''' <summary>
    ''' Same as the ClientList overload. No relogin flag is passed because the Sub takes none.
    ''' </summary>
    Private Function GetVendorPeerGroupMinMax(ByVal configList As ConcurrentBag(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Int16)) As Boolean
        Dim versionChanged As Boolean = Me.CheckIfVersionChanged(configList, versions, "PGMinMax")
        Me.GetVendorPeerGroupMinMax(versionChanged)
        Return versionChanged
    End Function

#End Region


#End Region


End Class


End Namespace
