' Refreshes seven client-side cache regions (peer group geography, peer group weights,
' institutions, claim error codes, nutrition topics, nutrition class titles and farmers market
' growing seasons) whenever their version has changed. Each region has a facade function that
' calls CheckIfVersionChanged with the region's key, passes the result to a worker Sub and returns
' it. The worker does nothing when the flag is False. Otherwise it ensures a proxy service exists,
' registers entity translators on the shared _translatorService, fetches a dataset, translates it
' into a business entity and removes the same translators. It then writes one list from that
' entity under the key "Data" in a cache manager whose name equals the version key, retrying on
' storage I/O errors.
Imports TALMEBEX.CacheConfigController.EntityTranslators
Imports TALMEBEX.CacheConfigController.Exceptions
Imports TALMEBEX.CacheConfigController.Interface.Enums
Imports TALMEBEX.CacheConfigController.Interface.Exceptions
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports System.IO
Imports System.Threading
Imports TALMEBEX.ApplicationBlocks.ExceptionManagement

Namespace Services
    Public Partial Class CacheConfigService
#Region " Declarations "

#End Region
#Region " Local Methods "

#Region " Vendor Management "

#Region " Weight Factor / Geography "

        ''' <summary>
        ''' Reloads the "PGWtGeo" region from the peer group weight factor dataset, keeping only its
        ''' geography list. Everything is skipped when versionChanged is False, so a call with False
        ''' leaves the existing cache untouched.
        ''' </summary>
        Private Sub GetVendorWeightGeography(versionChanged As Boolean)
            If versionChanged Then

                ' Runs before _systemAdminVMProxyService is used, so the proxy field is set up by
                ' the time GetPeerGroupWeightFactors is called.
                InstantiateSystemAdminVMProxyService()

                ' register entity translators with translator service
                Dim peergroupWeightDatasetTranslator As New EntityTranslators.PeergroupWeightFactorsDatasetTranslator()
                Dim vendorPeerGroupGeographyTranslator As New EntityTranslators.VendorPeerGroupGeographyTranslator()
                Dim vendorPeerGroupWeightTranslator As New EntityTranslators.VendorPeerGroupWeightTranslator()
                ' All three translators stay registered until Translate returns, since translating
                ' the dataset entity also translates the geography and weight items it contains.
                _translatorService.RegisterEntityTranslator(peergroupWeightDatasetTranslator)
                _translatorService.RegisterEntityTranslator(vendorPeerGroupGeographyTranslator)
                _translatorService.RegisterEntityTranslator(vendorPeerGroupWeightTranslator)

                ' cal proxy svc to retrieve data
                Dim result = _systemAdminVMProxyService.GetPeerGroupWeightFactors()

                ' Translates the raw proxy result into the dataset entity. Both the geography and
                ' weight lists are produced here, but this method caches only the geography list.
                Dim baseEntity = _translatorService.Translate(Of VendorManagementController.Interface.BusinessEntities.cPeergroupWeightFactorsDatasetEntity)(result)

                ' remove entity translators from translator service
                _translatorService.RemoveEntityTranslator(peergroupWeightDatasetTranslator)
                ' Removing exactly the instances that were registered keeps _translatorService
                ' from accumulating duplicate translators across repeated refreshes.
                _translatorService.RemoveEntityTranslator(vendorPeerGroupGeographyTranslator)
                _translatorService.RemoveEntityTranslator(vendorPeerGroupWeightTranslator)

                ' loop to retry if IsoStorage throws an exception (i.e.: can't create file b/c its in use, etc)
                Dim retries As Byte = 0
                ' The loop repeats only on IsolatedStorageException or IOException. With retries
                ' starting at 0, failures 1 to 6 each add one and wait 2 seconds. The 7th failure
                ' sees retries = 6 > 5 and rethrows, so there are at most 7 attempts and about 12
                ' seconds of waiting.
                Dim retry = True
                While retry
                    Try
                        ' update cache
                        Dim cacheManager = ApplicationBlocks.Caching.CacheFactory.GetCacheManager("PGWtGeo")
                        ' The manager is flushed when it already holds "Data", so Add below writes
                        ' into an emptied region.
                        If cacheManager.Contains("Data") Then cacheManager.Flush()
                        ' The cached value is the geography list object itself, stored under the
                        ' same "Data" key that every region in this file uses.
                        cacheManager.Add("Data", baseEntity.cVendorPeerGroupGeographyList)

                        ' Cleared only after Add returns, so any exception above leaves retry True
                        ' for the catch blocks to decide.
                        retry = False
                    Catch ex As System.IO.IsolatedStorage.IsolatedStorageException
                        ' retries is a Byte, but it never passes 6 because the rethrow comes
                        ' first, so it cannot overflow.
                        If retries > 5 Then
                            Throw
                        End If
                        retries += 1
                        Thread.Sleep(2000)
                    Catch ex As IOException
                        If retries > 5 Then
                            Throw
                        End If
                        retries += 1
                        Thread.Sleep(2000)
                    Catch ex As Exception
                        ' Any other exception type ends the loop at once with no retry and no
                        ' wait.
                        Throw
                    End Try
                End While
            End If
        End Sub

#Region " Web Service Facade methods "

        ''' <summary>
        ''' Facade for a ClientList of cache configs. It returns the flag from CheckIfVersionChanged
        ''' for "PGWtGeo", so a True result, when the call returns normally, means the region was
        ''' reloaded.
        ''' </summary>
        Private Function GetVendorWeightGeography(ByVal configList As ClientList(Of [Interface].BusinessEntities.cCacheConfig), ByVal versions As Concurrent.ConcurrentDictionary(Of String, Short)) As Boolean
            ' get data
            Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "PGWtGeo")
            GetVendorWeightGeography(versionChanged)

            Return versionChanged
        End Function

        ''' <summary>
        ''' Same as the ClientList overload but takes a ConcurrentBag of configs. The version check
        ''' and reload are identical.
        ''' </summary>
        Private Function GetVendorWeightGeography(ByVal configList As Concurrent.ConcurrentBag(Of [Interface].BusinessEntities.cCacheConfig), ByVal versions As Concurrent.ConcurrentDictionary(Of String, Short)) As Boolean
            ' get data
            Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "PGWtGeo")
            GetVendorWeightGeography(versionChanged)

            Return versionChanged
        End Function

#End Region ' Web Service Facade methods

#End Region ' Weight Factor / Geography

#Region " Weight Factor "

        ''' <summary>
        ''' Reloads the "PGWeight" region. It calls the same GetPeerGroupWeightFactors and
        ''' translates the same dataset as the geography refresh, but caches the weight list
        ''' instead. When both versions change, the dataset is fetched and translated twice.
        ''' </summary>
        Private Sub GetVendorWeightFactors(versionChanged As Boolean)

            If versionChanged Then

                InstantiateSystemAdminVMProxyService()

                ' register entity translators with translator service
                Dim peergroupWeightDatasetTranslator As New EntityTranslators.PeergroupWeightFactorsDatasetTranslator()
                Dim vendorPeerGroupGeographyTranslator As New EntityTranslators.VendorPeerGroupGeographyTranslator()
                Dim vendorPeerGroupWeightTranslator As New EntityTranslators.VendorPeerGroupWeightTranslator()
                _translatorService.RegisterEntityTranslator(peergroupWeightDatasetTranslator)
                _translatorService.RegisterEntityTranslator(vendorPeerGroupGeographyTranslator)
                _translatorService.RegisterEntityTranslator(vendorPeerGroupWeightTranslator)

                ' cal proxy svc to retrieve data
                Dim result = _systemAdminVMProxyService.GetPeerGroupWeightFactors()

                ' The translator set matches the geography refresh, because the same dataset
                ' entity type is produced.
                Dim baseEntity = _translatorService.Translate(Of VendorManagementController.Interface.BusinessEntities.cPeergroupWeightFactorsDatasetEntity)(result)

                ' remove entity translators from translator service
                _translatorService.RemoveEntityTranslator(peergroupWeightDatasetTranslator)
                _translatorService.RemoveEntityTranslator(vendorPeerGroupGeographyTranslator)
                _translatorService.RemoveEntityTranslator(vendorPeerGroupWeightTranslator)

                ' loop to retry if IsoStorage throws an exception (i.e.: can't create file b/c its in use, etc)
                Dim retries As Byte = 0
                Dim retry = True
                While retry
                    Try
                        ' update cache
                        Dim cacheManager = ApplicationBlocks.Caching.CacheFactory.GetCacheManager("PGWeight")
                        ' Uses the "PGWeight" cache manager, separate from "PGWtGeo", so flushing
                        ' here does not affect the geography data.
                        If cacheManager.Contains("Data") Then cacheManager.Flush()
                        cacheManager.Add("Data", baseEntity.cVendorPeerGroupWeightList)

                        retry = False
                    Catch ex As System.IO.IsolatedStorage.IsolatedStorageException
                        If retries > 5 Then
                            Throw
                        End If
                        retries += 1
                        Thread.Sleep(2000)
                    Catch ex As IOException
                        If retries > 5 Then
                            Throw
                        End If
                        retries += 1
                        Thread.Sleep(2000)
                    Catch ex As Exception
                        Throw
                    End Try
                End While
            End If
        End Sub

#Region " Web Service Facade methods "

        ''' <summary>
        ''' Unlike the other facades in this file, both weight factor overloads are Public. The
        ''' Boolean tells the caller whether the "PGWeight" version differed and a reload ran.
        ''' </summary>
        Public Function GetVendorWeightFactors(ByVal configList As ClientList(Of [Interface].BusinessEntities.cCacheConfig), ByVal versions As Concurrent.ConcurrentDictionary(Of String, Short)) As Boolean
            ' get data
            Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "PGWeight")
            GetVendorWeightFactors(versionChanged)

            Return versionChanged
        End Function

        ''' <summary>
        ''' ConcurrentBag variant of the public weight factor facade, with the same key and
        ''' behaviour.
        ''' </summary>
        Public Function GetVendorWeightFactors(ByVal configList As Concurrent.ConcurrentBag(Of [Interface].BusinessEntities.cCacheConfig), ByVal versions As Concurrent.ConcurrentDictionary(Of String, Short)) As Boolean
            ' get data
            Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "PGWeight")
            GetVendorWeightFactors(versionChanged)

            Return versionChanged
        End Function

#End Region ' Web Service Facade methods

#End Region ' Weight Factor

#Region " Institution "

        ''' <summary>
        ''' Reloads the "Institution" region from GetInstitutionsReadonly. Only two translators are
        ''' needed: one for the dataset entity and one for its institution items.
        ''' </summary>
        Private Sub GetInstitution(versionChanged As Boolean)
            If versionChanged Then

                InstantiateSystemAdminVMProxyService()

                ' register entity translators with translator service
                Dim institutionReadonlyDatasetTranslator As New EntityTranslators.InstitutionReadonlyDatasetTranslator()
                Dim institutionReadonlyTranslator As New EntityTranslators.InstitutionReadonlyTranslator()
                _translatorService.RegisterEntityTranslator(institutionReadonlyDatasetTranslator)
                _translatorService.RegisterEntityTranslator(institutionReadonlyTranslator)

                ' cal proxy svc to retrieve data
                Dim result = _systemAdminVMProxyService.GetInstitutionsReadonly()

                ' The dataset entity exposes cInstitutionReadonlyList, which is the only part that
                ' gets cached.
                Dim baseEntity = _translatorService.Translate(Of VendorManagementController.Interface.BusinessEntities.cInstitutionReadonlyDatasetEntity)(result)

                ' remove entity translators from translator service
                _translatorService.RemoveEntityTranslator(institutionReadonlyDatasetTranslator)
                _translatorService.RemoveEntityTranslator(institutionReadonlyTranslator)

                ' loop to retry if IsoStorage throws an exception (i.e.: can't create file b/c its in use, etc)
                Dim retries As Byte = 0
                Dim retry = True
                While retry
                    Try
                        ' update cache
                        Dim cacheManager = ApplicationBlocks.Caching.CacheFactory.GetCacheManager("Institution")
                        If cacheManager.Contains("Data") Then cacheManager.Flush()
                        ' If the region already had "Data", it was flushed just above, so the new
                        ' list replaces the old one.
                        cacheManager.Add("Data", baseEntity.cInstitutionReadonlyList)

                        retry = False
                    Catch ex As System.IO.IsolatedStorage.IsolatedStorageException
                        If retries > 5 Then
                            Throw
                        End If
                        retries += 1
                        Thread.Sleep(2000)
                    Catch ex As IOException
                        If retries > 5 Then
                            Throw
                        End If
                        retries += 1
                        Thread.Sleep(2000)
                    Catch ex As Exception
                        Throw
                    End Try
                End While
            End If
        End Sub

#Region " Web Service Facade methods "

        ''' <summary>
        ''' ClientList facade keyed on "Institution".
        ''' </summary>
        Private Function GetInstitution(ByVal configList As ClientList(Of [Interface].BusinessEntities.cCacheConfig), ByVal versions As Concurrent.ConcurrentDictionary(Of String, Short)) As Boolean
            ' get data
            Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "Institution")
            GetInstitution(versionChanged)

            Return versionChanged
        End Function

        ''' <summary>
        ''' ConcurrentBag facade keyed on "Institution".
        ''' </summary>
        Private Function GetInstitution(ByVal configList As Concurrent.ConcurrentBag(Of [Interface].BusinessEntities.cCacheConfig), ByVal versions As Concurrent.ConcurrentDictionary(Of String, Short)) As Boolean
            ' get data
            Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "Institution")
            GetInstitution(versionChanged)

            Return versionChanged
        End Function

#End Region ' Web Service Facade methods

#End Region ' Institution

#End Region ' Vendor Management

#Region " ClaimErrorCode "

        ''' <summary>
        ''' Reloads the "ClaimErrorCode" region from GetClaimErrorCodesReadonly on the VM proxy,
        ''' following the same fetch, translate and cache pattern as the institution refresh.
        ''' </summary>
        Private Sub GetClaimErrorCode(versionChanged As Boolean)
            If versionChanged Then

                InstantiateSystemAdminVMProxyService()

                ' register entity translators with translator service
                Dim ClaimErrorCodeReadonlyDatasetTranslator As New EntityTranslators.ClaimErrorCodeReadonlyDatasetTranslator()
                Dim ClaimErrorCodeReadonlyTranslator As New EntityTranslators.ClaimErrorCodeReadonlyTranslator()
                _translatorService.RegisterEntityTranslator(ClaimErrorCodeReadonlyDatasetTranslator)
                _translatorService.RegisterEntityTranslator(ClaimErrorCodeReadonlyTranslator)

                ' cal proxy svc to retrieve data
                Dim result = _systemAdminVMProxyService.GetClaimErrorCodesReadonly()

                ' The claim error code dataset translator and the item translator must both be
                ' registered at this point for the list inside the entity to be filled.
                Dim baseEntity = _translatorService.Translate(Of VendorManagementController.Interface.BusinessEntities.cClaimErrorCodeReadonlyDatasetEntity)(result)

                ' remove entity translators from translator service
                _translatorService.RemoveEntityTranslator(ClaimErrorCodeReadonlyDatasetTranslator)
                _translatorService.RemoveEntityTranslator(ClaimErrorCodeReadonlyTranslator)

                ' loop to retry if IsoStorage throws an exception (i.e.: can't create file b/c its in use, etc)
                Dim retries As Byte = 0
                Dim retry = True
                While retry
                    Try
                        ' update cache
                        Dim cacheManager = ApplicationBlocks.Caching.CacheFactory.GetCacheManager("ClaimErrorCode")
                        If cacheManager.Contains("Data") Then cacheManager.Flush()
                        ' Retry handling matches the other regions: up to 7 attempts for storage
                        ' I/O errors, with 2 seconds between them.
                        cacheManager.Add("Data", baseEntity.cClaimErrorCodeReadonlyList)

                        retry = False
                    Catch ex As System.IO.IsolatedStorage.IsolatedStorageException
                        If retries > 5 Then
                            Throw
                        End If
                        retries += 1
                        Thread.Sleep(2000)
                    Catch ex As IOException
                        If retries > 5 Then
                            Throw
                        End If
                        retries += 1
                        Thread.Sleep(2000)
                    Catch ex As Exception
                        Throw
                    End Try
                End While
            End If
        End Sub

#Region " Web Service Facade methods "

        ''' <summary>
        ''' ClientList facade keyed on "ClaimErrorCode".
        ''' </summary>
        Private Function GetClaimErrorCode(ByVal configList As ClientList(Of [Interface].BusinessEntities.cCacheConfig), ByVal versions As Concurrent.ConcurrentDictionary(Of String, Short)) As Boolean
            ' get data
            Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "ClaimErrorCode")
            GetClaimErrorCode(versionChanged)

            Return versionChanged
        End Function

        ''' <summary>
        ''' ConcurrentBag facade keyed on "ClaimErrorCode".
        ''' </summary>
        Private Function GetClaimErrorCode(ByVal configList As Concurrent.ConcurrentBag(Of [Interface].BusinessEntities.cCacheConfig), ByVal versions As Concurrent.ConcurrentDictionary(Of String, Short)) As Boolean
            ' get data
            Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "ClaimErrorCode")
            GetClaimErrorCode(versionChanged)

            Return versionChanged
        End Function


#End Region ' Web Service Facade methods

#End Region ' ClaimErrorCode

#Region " Nutrition "

        ''' <summary>
        ''' Forwards with suppressRelogin set to False. The catch rethrows the exception unchanged,
        ''' so callers see the same failures as from the two-argument overload.
        ''' </summary>
        Private Sub GetNutritionTopics(versionChanged As Boolean)
            Try
                GetNutritionTopics(versionChanged, False)
            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Reloads the "Nutrition" region from the CS proxy. suppressRelogin is passed straight to
        ''' GetReadonlyNutritionEducationTopics. Six translators are registered because the topics
        ''' dataset nests sub-topics, pamphlets, counseling points and pamphlet items.
        ''' </summary>
        Private Sub GetNutritionTopics(versionChanged As Boolean, suppressRelogin As Boolean)
            If versionChanged Then
                ' This region uses the CS proxy service rather than the VM proxy used by the
                ' vendor management regions.
                InstantiateSystemAdminCSProxyService()

                ' register entity translators with translator service
                Dim nutritionEducationTopicsDatasetTranslator As New EntityTranslators.NutritionEducationTopicsDatasetTranslator()
                Dim nutritionEducationTopicReadOnlyTranslator As New EntityTranslators.NutritionEducationTopicReadOnlyTranslator()
                Dim nutritionEducationSubTopicReadOnlyTranslator As New EntityTranslators.NutritionEducationSubTopicReadOnlyTranslator()
                Dim nutritionEducationPamphletReadOnlyTranslator As New EntityTranslators.NutritionEducationPamphletReadOnlyTranslator()
                Dim nutritionEducationCounselingPointReadOnlyTranslator As New EntityTranslators.NutritionEducationCounselingPointReadOnlyTranslator()
                Dim pamphletItemsReadOnlyTranslator As New EntityTranslators.PamphletItemsReadOnlyTranslator()
                _translatorService.RegisterEntityTranslator(nutritionEducationTopicsDatasetTranslator)
                _translatorService.RegisterEntityTranslator(nutritionEducationTopicReadOnlyTranslator)
                _translatorService.RegisterEntityTranslator(nutritionEducationSubTopicReadOnlyTranslator)
                _translatorService.RegisterEntityTranslator(nutritionEducationPamphletReadOnlyTranslator)
                _translatorService.RegisterEntityTranslator(nutritionEducationCounselingPointReadOnlyTranslator)
                _translatorService.RegisterEntityTranslator(pamphletItemsReadOnlyTranslator)

                ' call proxy svc to retrieve data
                Dim result = _systemAdminCSProxyService.GetReadonlyNutritionEducationTopics(suppressRelogin)

                ' The translated entity is changed in place below before caching, so the cached
                ' topic list carries the derived pamphlet fields.
                Dim baseEntity = _translatorService.Translate(Of NutritionController.Interface.BusinessEntities.cNutritionEducationTopicsDatasetEntity)(result)

                ' hack for pamphlet name and topic name for FC-1102
                For Each topic In baseEntity.cNutritionEducationTopicReadOnlyList
                    ' Only pamphlets directly under each topic are visited. Sub-topics and other
                    ' child lists are left as translated.
                    For Each pamphlet In topic.cNutritionEducationPamphletReadOnlyList
                        ' Builds the combined display text, for example topic "Breastfeeding" and
                        ' pamphlet "Getting Started" give "Breastfeeding - Getting Started".
                        ' TopicName then copies the parent topic name onto each pamphlet so it can
                        ' be read without the topic.
                        pamphlet.TopicAndPamphlet = topic.Name & " - " & pamphlet.Name
                        'hack for FC-11272
                        pamphlet.TopicName = topic.Name
                    Next
                Next

                ' remove entity translators from translator service
                _translatorService.RemoveEntityTranslator(nutritionEducationTopicsDatasetTranslator)
                ' Translators are removed after the pamphlet pass, but that pass uses only the
                ' already-built entity, so the order does not matter for it.
                _translatorService.RemoveEntityTranslator(nutritionEducationTopicReadOnlyTranslator)
                _translatorService.RemoveEntityTranslator(nutritionEducationSubTopicReadOnlyTranslator)
                _translatorService.RemoveEntityTranslator(nutritionEducationPamphletReadOnlyTranslator)
                _translatorService.RemoveEntityTranslator(nutritionEducationCounselingPointReadOnlyTranslator)
                _translatorService.RemoveEntityTranslator(pamphletItemsReadOnlyTranslator)

                ' loop to retry if IsoStorage throws an exception (i.e.: can't create file b/c its in use, etc)
                Dim retries As Byte = 0
                Dim retry = True
                While retry
                    Try
                        ' update cache
                        Dim cacheManager = ApplicationBlocks.Caching.CacheFactory.GetCacheManager("Nutrition")
                        If cacheManager.Contains("Data") Then cacheManager.Flush()
                        ' Caches the topic list, with its pamphlets already annotated by the loop
                        ' above.
                        cacheManager.Add("Data", baseEntity.cNutritionEducationTopicReadOnlyList)

                        retry = False
                    Catch ex As System.IO.IsolatedStorage.IsolatedStorageException
                        If retries > 5 Then
                            Throw
                        End If
                        retries += 1
                        Thread.Sleep(2000)
                    Catch ex As IOException
                        If retries > 5 Then
                            Throw
                        End If
                        retries += 1
                        Thread.Sleep(2000)
                    Catch ex As Exception
                        Throw
                    End Try
                End While
            End If
        End Sub

#Region " Web Service Facade methods "

        ''' <summary>
        ''' The ClientList path goes through the one-argument overload, so relogin is not suppressed
        ''' (False).
        ''' </summary>
        Private Function GetNutritionTopics(ByVal configList As ClientList(Of [Interface].BusinessEntities.cCacheConfig), ByVal versions As Concurrent.ConcurrentDictionary(Of String, Short)) As Boolean
            ' get data
            Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "Nutrition")
            GetNutritionTopics(versionChanged)

            Return versionChanged
        End Function

        ''' <summary>
        ''' The ConcurrentBag path calls the worker directly with suppressRelogin True. This is the
        ''' one place in the nutrition facades where the two overloads behave differently.
        ''' </summary>
        Private Function GetNutritionTopics(ByVal configList As Concurrent.ConcurrentBag(Of [Interface].BusinessEntities.cCacheConfig), ByVal versions As Concurrent.ConcurrentDictionary(Of String, Short)) As Boolean
            ' get data
            Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "Nutrition")
            GetNutritionTopics(versionChanged, True)

            Return versionChanged
        End Function

#End Region ' Web Service Facade methods

#End Region ' Nutrition 

#Region " Nutrition Class Titles "

        ''' <summary>
        ''' Reloads the "ClassTitle" region from GetNutritionEducationTitles. The whole fetch,
        ''' translate and cache sequence runs inside a lock, so two threads running this method
        ''' cannot interleave.
        ''' </summary>
        Private Sub GetNutritionClassTitles(versionChanged As Boolean)
            ' background worker thread may conflict with logon thread (needs refresh token)
            If versionChanged Then
                ' The lock object is the string literal "ClassTitle". Because literals are
                ' interned, every execution of this statement locks the same object. The check of
                ' versionChanged happens outside the lock.
                SyncLock "ClassTitle"
                    ' The CS proxy is instantiated inside the lock, so only one thread at a time
                    ' sets it up through this path.
                    InstantiateSystemAdminCSProxyService()

                    ' register entity translators with translator service
                    Dim nutritionEducationTitlesDatasetTranslator As New EntityTranslators.NutritionEducationTitlesDatasetTranslator()
                    Dim nutritionEdClassTranslator As New EntityTranslators.NutritionEdClassTranslator()
                    _translatorService.RegisterEntityTranslator(nutritionEducationTitlesDatasetTranslator)
                    _translatorService.RegisterEntityTranslator(nutritionEdClassTranslator)

                    ' cal proxy svc to retrieve data
                    Dim result = _systemAdminCSProxyService.GetNutritionEducationTitles()

                    ' Produces the class titles dataset entity. Its cNutritionEdClassList is what
                    ' gets cached.
                    Dim baseEntity = _translatorService.Translate(Of NutritionClassTitlesController.Interface.BusinessEntities.cNutritionEducationTitlesDatasetEntity)(result)

                    ' remove entity translators from translator service
                    _translatorService.RemoveEntityTranslator(nutritionEducationTitlesDatasetTranslator)
                    _translatorService.RemoveEntityTranslator(nutritionEdClassTranslator)

                    ' loop to retry if IsoStorage throws an exception (i.e.: can't create file b/c its in use, etc)
                    Dim retries As Byte = 0
                    Dim retry = True
                    While retry
                        Try
                            ' update cache
                            Dim cacheManager = ApplicationBlocks.Caching.CacheFactory.GetCacheManager("ClassTitle")
                            If cacheManager.Contains("Data") Then cacheManager.Flush()
                            ' The retry loop sits inside the SyncLock, so a thread retrying
                            ' storage errors holds the lock for up to about 12 seconds of sleeps.
                            cacheManager.Add("Data", baseEntity.cNutritionEdClassList)

                            retry = False
                        Catch ex As System.IO.IsolatedStorage.IsolatedStorageException
                            If retries > 5 Then
                                Throw
                            End If
                            retries += 1
                            Thread.Sleep(2000)
                        Catch ex As IOException
                            If retries > 5 Then
                                Throw
                            End If
                            retries += 1
                            Thread.Sleep(2000)
                        Catch ex As Exception
                            Throw
                        End Try
                    End While
                End SyncLock
            End If
        End Sub

#Region " Web Service Facade methods "

        ''' <summary>
        ''' Checks the "ClassTitle" key and reloads the class titles when it changed.
        ''' </summary>
        Private Function GetNutritionClassTitles(ByVal configList As ClientList(Of [Interface].BusinessEntities.cCacheConfig), ByVal versions As Concurrent.ConcurrentDictionary(Of String, Short)) As Boolean
            ' get data
            Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "ClassTitle")
            GetNutritionClassTitles(versionChanged)

            Return versionChanged
        End Function

        ''' <summary>
        ''' ConcurrentBag facade for "ClassTitle", with the same check and reload as the ClientList
        ''' version.
        ''' </summary>
        Private Function GetNutritionClassTitles(ByVal configList As Concurrent.ConcurrentBag(Of [Interface].BusinessEntities.cCacheConfig), ByVal versions As Concurrent.ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "ClassTitle")
            GetNutritionClassTitles(versionChanged)
            Return versionChanged
        End Function

#End Region ' Web Service Facade methods

#End Region ' Nutrition Class Titles

#Region " Farmers Market NP "

        ''' <summary>
        ''' Forwards with suppressRelogin set to False. The catch only rethrows, leaving the
        ''' exception unchanged for the caller.
        ''' </summary>
        Private Sub GetFMGrowingSeason(versionChanged As Boolean)
            Try
                GetFMGrowingSeason(versionChanged, False)
            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Reloads the "FMNP" region from GetFMGrowingSeasonReadonly. The LAFM detail translator is
        ''' registered alongside the growing season translators because the translated dataset
        ''' includes those details.
        ''' </summary>
        Private Sub GetFMGrowingSeason(versionChanged As Boolean, suppressrelogin As Boolean)
            If versionChanged Then
                InstantiateSystemAdminCSProxyService()

                ' register entity translators with translator service
                Dim FMGrowingSeasonReadonlyDatasetTranslator As New EntityTranslators.FMGrowingSeasonReadonlyDatasetTranslator()
                Dim FMGrowingSeasonReadonlyTranslator As New EntityTranslators.FMGrowingSeasonReadonlyTranslator()
                Dim lafmDetailTranslator As New EntityTranslators.LAFMDetailTranslator()
                _translatorService.RegisterEntityTranslator(FMGrowingSeasonReadonlyDatasetTranslator)
                _translatorService.RegisterEntityTranslator(FMGrowingSeasonReadonlyTranslator)
                _translatorService.RegisterEntityTranslator(lafmDetailTranslator)

                ' cal proxy svc to retrieve data
                Dim result = _systemAdminCSProxyService.GetFMGrowingSeasonReadonly(suppressrelogin)

                ' Produces the growing season dataset entity, whose cFMGrowingSeasonReadonlyList
                ' is cached below.
                Dim baseEntity = _translatorService.Translate(Of FarmersMarketController.Interface.BusinessEntities.cFMGrowingSeasonReadonlyDatasetEntity)(result)

                ' remove entity translators from translator service
                _translatorService.RemoveEntityTranslator(FMGrowingSeasonReadonlyDatasetTranslator)
                _translatorService.RemoveEntityTranslator(FMGrowingSeasonReadonlyTranslator)
                _translatorService.RemoveEntityTranslator(lafmDetailTranslator)

                ' loop to retry if IsoStorage throws an exception (i.e.: can't create file b/c its in use, etc)
                Dim retries As Byte = 0
                Dim retry = True
                While retry
                    Try
                        ' update cache
                        Dim cacheManager As ApplicationBlocks.Caching.CacheManager
                        Try
                            ' This region alone guards cache manager creation. If
                            ' GetCacheManager("FMNP") throws any exception, the fallback below
                            ' runs instead of the outer catch blocks.
                            cacheManager = ApplicationBlocks.Caching.CacheFactory.GetCacheManager("FMNP")
                        Catch ex As Exception
                            ' Opens the isolated storage backing store for "FMNP" directly and
                            ' flushes it, clearing stored content before the manager is requested
                            ' again.
                            Dim backingStore = New ApplicationBlocks.Caching.IsolatedStorageBackingStore("FMNP")
                            backingStore.Flush()
                            ' A second failure here is not caught locally. An
                            ' IsolatedStorageException or IOException goes to the outer retry
                            ' handling, and any other exception is rethrown by the last catch.
                            cacheManager = ApplicationBlocks.Caching.CacheFactory.GetCacheManager("FMNP")
                        End Try

                        ' Once a manager is obtained, the flush and add proceed as in the other
                        ' regions.
                        If cacheManager.Contains("Data") Then cacheManager.Flush()
                        cacheManager.Add("Data", baseEntity.cFMGrowingSeasonReadonlyList)

                        retry = False
                    Catch ex As System.IO.IsolatedStorage.IsolatedStorageException
                        If retries > 5 Then
                            Throw
                        End If
                        retries += 1
                        Thread.Sleep(2000)
                    Catch ex As IOException
                        If retries > 5 Then
                            Throw
                        End If
                        retries += 1
                        Thread.Sleep(2000)
                    Catch ex As Exception
                        Throw
                    End Try
                End While
            End If
        End Sub

#Region " Web Service Facade methods "

        ''' <summary>
        ''' FMNP has only a ClientList facade. It goes through the one-argument worker, so relogin
        ''' is never suppressed for this region.
        ''' </summary>
        Private Function GetFMGrowingSeason(ByVal configList As ClientList(Of [Interface].BusinessEntities.cCacheConfig), ByVal versions As Concurrent.ConcurrentDictionary(Of String, Short)) As Boolean
            ' get data
            Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "FMNP")
            GetFMGrowingSeason(versionChanged)

            Return versionChanged
        End Function

#End Region ' Web Service Facade methods

#End Region ' Farmers Market NP

#End Region ' Local Methods

    End Class
End Namespace
