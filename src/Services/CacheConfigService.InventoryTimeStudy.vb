' Refreshes a set of locally cached reference lists: signature-pad prompts, non-serialized and
' serialized inventory categories, competency types, interview starters, time-study records and
' time-study activity types. Each list has a pair of overloads that takes a config list and a
' versions dictionary, asks CheckIfVersionChanged about one partition name, passes the resulting
' flag to a worker overload and returns the flag. When the flag is True, the worker makes sure the
' needed proxy service exists and registers entity translators on the shared _translatorService.
' It then translates the proxy's dataset, removes the translators, and stores one list under the
' key "Data" in the cache manager of the same name. Cache writes retry on storage I/O errors.
#Region "Imports"

Imports TALMEBEX.CacheConfigController.Interface
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Library.BusinessEntities
Imports TALMEBEX.CacheConfigController.Interface.BusinessEntities

Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.ApplicationBlocks.Caching
Imports System.Security.Cryptography

#End Region

Namespace Services
    Partial Public Class CacheConfigService
        Implements [Interface].Services.ICacheConfigService, IDisposable

#Region "Get Data For Cache"

        ''' <summary>
        ''' Worker for the "Signature" partition. It does nothing when versionChanged is False.
        ''' Otherwise it fetches the prompts through the CS proxy, translates them into a dataset
        ''' entity, and replaces the "Data" entry of the "Signature" cache with the entity's prompt
        ''' list. suppressrelogin is passed straight to the proxy call.
        ''' </summary>
        Private Sub GetSignaturePadPrompts(versionChanged As Boolean, suppressrelogin As Boolean)

            Dim dataEntity As SignaturePadPromptController.Interface.BusinessEntities.cSignaturePadPromptReadonlyDatasetEntity 'SignaturePadPromptReadonlyDatasetEntity
            If versionChanged Then
                ' Must run before _systemAdminCSProxyService is dereferenced in the Translate call
                ' below.
                InstantiateSystemAdminCSProxyService()
                Dim signaturePadPromptTranslator As New EntityTranslators.SignaturePadPromptReadonlyDatasetTranslator
                Dim listTranslator As New EntityTranslators.SignaturePadPromptReadonlyTranslator
                ' The dataset translator and the list translator are both registered before
                ' Translate, so the nested prompt list can be mapped along with the dataset. They
                ' are removed again in the Finally below, so they are held only for this one call.
                _translatorService.RegisterEntityTranslator(signaturePadPromptTranslator)
                _translatorService.RegisterEntityTranslator(listTranslator)

                Try
                    dataEntity = _translatorService.Translate(Of SignaturePadPromptController.Interface.BusinessEntities.cSignaturePadPromptReadonlyDatasetEntity)(_systemAdminCSProxyService.GetSignaturePadPrompts(suppressrelogin))
                Finally
                    ' The translators leave the shared service even when the proxy call or
                    ' Translate throws.
                    _translatorService.RemoveEntityTranslator(signaturePadPromptTranslator)
                    _translatorService.RemoveEntityTranslator(listTranslator)
                End Try

                ' The proxy fetch and translation sit outside this loop, so a retry only repeats
                ' the cache write with the same dataEntity and never queries the service again.
                ' retryCount fits easily in a Byte because it never goes past 6.
                Dim retryCount As Byte = 0
                Dim retry As Boolean = True
                While retry

                    Try
                        Dim CacheManagerSig As CacheManager

                        ' If GetCacheManager throws anything at all, the "Signature" isolated
                        ' storage store is flushed and the lookup is tried once more. An exception
                        ' from that second lookup is not caught here and goes to the outer
                        ' handlers.
                        Try 'only done to get iso store readonly reset
                            CacheManagerSig = CacheFactory.GetCacheManager("Signature") ' get instance of CacheManager for Signature.
                        Catch iox As Exception
                            Dim iso As New IsolatedStorageBackingStore("Signature")
                            iso.Flush()
                            CacheManagerSig = CacheFactory.GetCacheManager("Signature")
                        End Try
                        ' Flush is called on the whole manager, not just on the key, before the
                        ' fresh list is added under "Data". This keeps the cache holding only the
                        ' latest list for this partition.
                        If CacheManagerSig.Contains("Data") Then
                            CacheManagerSig.Flush()
                        End If
                        ' add to cache

                        CacheManagerSig.Add("Data", dataEntity.cSignaturePadPromptReadonlyList)
                        ' Success ends the loop. Every other path out of the loop is a Throw.
                        retry = False
                    Catch ex As System.IO.IsolatedStorage.IsolatedStorageException
                        ' The check comes before the increment, so failures are retried while
                        ' retryCount is 0 through 5. For example, six failures in a row followed
                        ' by a success sleep 12 seconds in total. A seventh failure, seen with
                        ' retryCount at 6, is rethrown to the caller.
                        If retryCount > 5 Then
                            Throw
                        End If

                        retryCount += 1
                        System.Threading.Thread.Sleep(2000)
                    Catch ex As System.IO.IOException
                        If retryCount > 5 Then
                            Throw
                        End If

                        retryCount += 1
                        System.Threading.Thread.Sleep(2000)
                    Catch ex As Exception
                        Throw
                    End Try
                End While
            End If
        End Sub

        ''' <summary>
        ''' Entry point that takes a ClientList. It checks the "Signature" partition version and
        ''' hands the flag to the one-argument overload. It returns whether a refresh was attempted.
        ''' </summary>
        Private Function GetSignaturePadPrompts(configList As Infrastructure.Interface.BusinessEntities.ClientList(Of cCacheConfig), versions As Concurrent.ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionChanged = CheckIfVersionChanged(configList, versions, "Signature")
            GetSignaturePadPrompts(versionChanged)
            Return versionChanged
        End Function

        ''' <summary>
        ''' Same as the ClientList form, but it calls the worker with suppressrelogin True, so the
        ''' proxy call is made with relogin suppressed.
        ''' </summary>
        Private Function GetSignaturePadPrompts(configList As Concurrent.ConcurrentBag(Of cCacheConfig), versions As Concurrent.ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionChanged = CheckIfVersionChanged(configList, versions, "Signature")
            GetSignaturePadPrompts(versionChanged, True)
            Return versionChanged
        End Function

        ''' <summary>
        ''' Forwards with suppressRelogin False. The catch only rethrows, so callers see the same
        ''' exceptions as from a direct call.
        ''' </summary>
        Private Sub GetNonSerializedInventoryCategory(versionChanged As Boolean)
            Try
                GetNonSerializedInventoryCategory(versionChanged, False)
            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Worker for the "Inventory" partition. It follows the same steps as the signature worker,
        ''' but uses the OP proxy and four translators. It caches only the category list from the
        ''' translated dataset.
        ''' </summary>
        Private Sub GetNonSerializedInventoryCategory(versionChanged As Boolean, suppressRelogin As Boolean)

            Dim dataEntity As OperationController.Interface.BusinessEntities.cNonSerializedInvReadOnlyDatasetEntity
            If versionChanged Then
                ' Sets up _systemAdminOperationProxyService, which is used by the Translate call
                ' below.
                InstantiateSystemAdminOPProxyService()
                Dim categoryDatasetTranslator As New EntityTranslators.NonSerializedInvReadOnlyDatasetTranslator
                Dim categoryTranslator As New EntityTranslators.NonSerializedInventoryCategoryReadonlyTranslator
                Dim levelTranslator As New EntityTranslators.NonSerializedInventoryLevelReadonlyTranslator
                Dim typeTranslator As New EntityTranslators.NonSerializedInventoryTypeReadonlyTranslator
                ' The dataset, category, level and type translators are registered together, so
                ' one Translate call can build the whole nested category, type and level
                ' structure. The removals below run in a different order than the registrations,
                ' and each translator is removed individually.
                _translatorService.RegisterEntityTranslator(categoryDatasetTranslator)
                _translatorService.RegisterEntityTranslator(categoryTranslator)
                _translatorService.RegisterEntityTranslator(levelTranslator)
                _translatorService.RegisterEntityTranslator(typeTranslator)

                ' suppressRelogin is passed to the proxy unchanged: False from the one-argument
                ' wrapper, True from the ConcurrentBag overload.
                dataEntity = _translatorService.Translate(Of OperationController.Interface.BusinessEntities.cNonSerializedInvReadOnlyDatasetEntity)(_systemAdminOperationProxyService.GetNonSerializedInventoryReadOnly(suppressRelogin))
                '' We should badly come up with a way to ensure all locally used translators are removed before their scope is dead. 
                ''This must be a bug in the current managed entitytranlator service
                _translatorService.RemoveEntityTranslator(categoryDatasetTranslator)
                _translatorService.RemoveEntityTranslator(categoryTranslator)
                _translatorService.RemoveEntityTranslator(typeTranslator)
                _translatorService.RemoveEntityTranslator(levelTranslator)

                ' Same retry rule as in the signature worker: up to 6 retries 2 seconds apart,
                ' then the exception is rethrown.
                Dim retryCount As Byte = 0
                Dim retry As Boolean = True
                While retry

                    Try
                        Dim CacheManagerInventory As CacheManager ' get instance of CacheManager for new Inventorybycategory entity
                        ' Unlike the "Signature" and "SerialInventory" paths, a failure here has
                        ' no isolated storage flush fallback. An exception from this lookup goes
                        ' straight to the handlers below.
                        CacheManagerInventory = CacheFactory.GetCacheManager("Inventory")
                        If CacheManagerInventory.Contains("Data") Then
                            CacheManagerInventory.Flush()
                        End If
                        ' add to cache
                        CacheManagerInventory.Add("Data", dataEntity.cNonSerializedInventoryCategoryReadonlyList)
                        retry = False
                    Catch ex As System.IO.IsolatedStorage.IsolatedStorageException
                        If retryCount > 5 Then
                            Throw
                        End If

                        retryCount += 1
                        System.Threading.Thread.Sleep(2000)
                    Catch ex As System.IO.IOException
                        If retryCount > 5 Then
                            Throw
                        End If

                        retryCount += 1
                        System.Threading.Thread.Sleep(2000)
                    Catch ex As Exception
                        Throw
                    End Try
                End While
            End If
        End Sub

        ''' <summary>
        ''' Passes the flag to the one-argument wrapper, which means suppressRelogin is False.
        ''' </summary>
        Private Function GetNonSerializedInventoryCategory(configList As Infrastructure.Interface.BusinessEntities.ClientList(Of cCacheConfig), versions As Concurrent.ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionChanged = CheckIfVersionChanged(configList, versions, "Inventory")
            GetNonSerializedInventoryCategory(versionChanged)
            Return versionChanged
        End Function

        ''' <summary>
        ''' Passes suppressRelogin True, and returns the same flag that gated the refresh.
        ''' </summary>
        Private Function GetNonSerializedInventoryCategory(configList As Concurrent.ConcurrentBag(Of cCacheConfig), versions As Concurrent.ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionChanged = CheckIfVersionChanged(configList, versions, "Inventory")
            GetNonSerializedInventoryCategory(versionChanged, True)
            Return versionChanged
        End Function

        ''' <summary>
        ''' Worker for the "Competency" partition. There is no suppressRelogin parameter, and the
        ''' whole refresh runs inside a lock.
        ''' </summary>
        Private Sub GetCompetencyType(versionChanged As Boolean)

            Dim dataEntity As OperationController.Interface.BusinessEntities.cStaffSetupDatasetEntity
            If versionChanged Then
                ' The lock is taken on a string literal. Literals are interned, so any code in the
                ' process that locks on "Competency" is serialized with this block. Two concurrent
                ' refreshes cannot interleave their translator registration or cache writes.
                SyncLock "Competency"
                    InstantiateSystemAdminOPProxyService()
                    Dim staffSetupTranslator As New EntityTranslators.StaffSetupDatasetTranslator
                    Dim timeStudyActivityTypeTranslator As New EntityTranslators.TimeStudyActivityTypeTranslator
                    Dim competencyTypeTranslator As New EntityTranslators.CompetencyTypeTranslator
                    _translatorService.RegisterEntityTranslator(staffSetupTranslator)
                    _translatorService.RegisterEntityTranslator(timeStudyActivityTypeTranslator)
                    _translatorService.RegisterEntityTranslator(competencyTypeTranslator)
                    ' GetStaffSetup takes no relogin flag. The staff setup dataset is translated
                    ' with three translators registered, so its nested lists can be mapped.
                    dataEntity = _translatorService.Translate(Of OperationController.Interface.BusinessEntities.cStaffSetupDatasetEntity)(_systemAdminOperationProxyService.GetStaffSetup())
                    '' We should badly come up with a way to ensure all locally used translators are removed before their scope is dead. 
                    ''This must be a bug in the current managed entitytranlator service
                    _translatorService.RemoveEntityTranslator(staffSetupTranslator)
                    _translatorService.RemoveEntityTranslator(timeStudyActivityTypeTranslator)
                    _translatorService.RemoveEntityTranslator(competencyTypeTranslator)

                    ' The retry loop runs while the lock is held. Up to 12 seconds of retry sleeps
                    ' can therefore keep other callers waiting on the same lock.
                    Dim retryCount As Byte = 0
                    Dim retry As Boolean = True
                    While retry

                        Try
                            Dim CacheManagerCompetency As CacheManager ' get instance of CacheManager for Competency entity
                            CacheManagerCompetency = CacheFactory.GetCacheManager("Competency")
                            If CacheManagerCompetency.Contains("Data") Then
                                CacheManagerCompetency.Flush()
                            End If
                            ' add to cache
                            CacheManagerCompetency.Add("Data", dataEntity.cCompetencyTypeList)
                            retry = False
                        Catch ex As System.IO.IsolatedStorage.IsolatedStorageException
                            If retryCount > 5 Then
                                Throw
                            End If

                            retryCount += 1
                            System.Threading.Thread.Sleep(2000)
                        Catch ex As System.IO.IOException
                            If retryCount > 5 Then
                                Throw
                            End If

                            retryCount += 1
                            System.Threading.Thread.Sleep(2000)
                        Catch ex As Exception
                            Throw
                        End Try
                    End While

                End SyncLock

            End If
        End Sub

        ''' <summary>
        ''' Only a ClientList overload exists for "Competency". It passes the version flag to the
        ''' worker and returns it.
        ''' </summary>
        Private Function GetCompetencyType(configList As Infrastructure.Interface.BusinessEntities.ClientList(Of cCacheConfig), versions As Concurrent.ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionChanged = CheckIfVersionChanged(configList, versions, "Competency")
            GetCompetencyType(versionChanged)
            Return versionChanged
        End Function

        ''' <summary>
        ''' Forwards with suppressRelogin False. The catch rethrows unchanged.
        ''' </summary>
        Private Sub GetSerializedInventoryCategory(versionChanged As Boolean)
            Try
                GetSerializedInventoryCategory(versionChanged, False)
            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Worker for the "SerialInventory" partition. It uses five translators and caches only the
        ''' category list. It uses the same storage-flush fallback as the signature worker.
        ''' </summary>
        Private Sub GetSerializedInventoryCategory(versionChanged As Boolean, suppressRelogin As Boolean)

            Dim dataEntity As OperationController.Interface.BusinessEntities.cSerializedInvReadOnlyDatasetEntity
            If versionChanged Then
                InstantiateSystemAdminOPProxyService()
                Dim categoryDatasetTranslator As New EntityTranslators.SerializedInvReadOnlyDatasetTranslator
                Dim categoryTranslator As New EntityTranslators.SerializedInventoryCategoryReadOnlyTranslator
                Dim typeTranslator As New EntityTranslators.SerializedInventoryTypeReadOnlyTranslator
                Dim itemTranslator As New EntityTranslators.SerializedInventoryItemReadOnlyTranslator
                Dim itemHistoryTranslator As New EntityTranslators.SerializedInventoryItemHistoryReadOnlyTranslator
                ' Category, type, item and item-history translators are registered alongside the
                ' dataset translator, so the nested item and history data can be translated in one
                ' call.
                _translatorService.RegisterEntityTranslator(categoryDatasetTranslator)
                _translatorService.RegisterEntityTranslator(categoryTranslator)
                _translatorService.RegisterEntityTranslator(typeTranslator)
                _translatorService.RegisterEntityTranslator(itemTranslator)
                _translatorService.RegisterEntityTranslator(itemHistoryTranslator)
                ' suppressRelogin flows straight through to the proxy.
                dataEntity = _translatorService.Translate(Of OperationController.Interface.BusinessEntities.cSerializedInvReadOnlyDatasetEntity)(_systemAdminOperationProxyService.GetSerializedInventoryItemReadOnly(suppressRelogin))
                '' We should badly come up with a way to ensure all locally used translators are removed before their scope is dead. 
                ''This must be a bug in the current managed entitytranlator service
                _translatorService.RemoveEntityTranslator(categoryDatasetTranslator)
                _translatorService.RemoveEntityTranslator(categoryTranslator)
                _translatorService.RemoveEntityTranslator(typeTranslator)
                _translatorService.RemoveEntityTranslator(itemTranslator)
                _translatorService.RemoveEntityTranslator(itemHistoryTranslator)

                ' Up to 6 retries, 2 seconds apart, on isolated storage or I/O errors. Any other
                ' exception is rethrown immediately.
                Dim retryCount As Byte = 0
                Dim retry As Boolean = True
                While retry

                    Try
                        Dim CacheManagerSerializedInvByCategory As CacheManager ' get instance of CacheManager for new Inventorybycategory entity
                        ' This is the same one-time flush-and-retry fallback as for Signature. A
                        ' failure of the second lookup falls through to the outer retry handlers.
                        Try
                            CacheManagerSerializedInvByCategory = CacheFactory.GetCacheManager("SerialInventory")
                        Catch iox As Exception
                            ' The store is flushed under the same "SerialInventory" name as the
                            ' cache manager, so both must be changed together.
                            Dim iso As New IsolatedStorageBackingStore("SerialInventory")
                            iso.Flush()
                            CacheManagerSerializedInvByCategory = CacheFactory.GetCacheManager("SerialInventory")
                        End Try
                        If CacheManagerSerializedInvByCategory.Contains("Data") Then
                            CacheManagerSerializedInvByCategory.Flush()
                        End If
                        ' add to cache
                        CacheManagerSerializedInvByCategory.Add("Data", dataEntity.cSerializedInventoryCategoryReadOnlyList)
                        retry = False
                    Catch ex As System.IO.IsolatedStorage.IsolatedStorageException
                        If retryCount > 5 Then
                            Throw
                        End If

                        retryCount += 1
                        System.Threading.Thread.Sleep(2000)
                    Catch ex As System.IO.IOException
                        If retryCount > 5 Then
                            Throw
                        End If

                        retryCount += 1
                        System.Threading.Thread.Sleep(2000)
                    Catch ex As Exception
                        Throw
                    End Try
                End While

            End If
        End Sub

        ''' <summary>
        ''' This "SerialInventory" entry point uses the wrapper path, so suppressRelogin is False.
        ''' </summary>
        Private Function GetSerializedInventoryCategory(configList As Infrastructure.Interface.BusinessEntities.ClientList(Of cCacheConfig), versions As Concurrent.ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionChanged = CheckIfVersionChanged(configList, versions, "SerialInventory")
            GetSerializedInventoryCategory(versionChanged)
            Return versionChanged
        End Function

        ''' <summary>
        ''' This entry point passes suppressRelogin True and returns the version flag.
        ''' </summary>
        Private Function GetSerializedInventoryCategory(configList As Concurrent.ConcurrentBag(Of cCacheConfig), versions As Concurrent.ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionChanged = CheckIfVersionChanged(configList, versions, "SerialInventory")
            GetSerializedInventoryCategory(versionChanged, True)
            Return versionChanged
        End Function

        ''' <summary>
        ''' Forwards with suppressRelogin False. The catch adds nothing beyond rethrowing.
        ''' </summary>
        Private Sub GetInterviewStarters(versionChanged As Boolean)
            Try
                GetInterviewStarters(versionChanged, False)
            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Worker for the "Interview" partition. It fetches interview starters through the CS proxy
        ''' and caches the starter list.
        ''' </summary>
        Private Sub GetInterviewStarters(versionChanged As Boolean, suppressRelogin As Boolean)

            Dim dataEntity As InterviewStarterController.Interface.BusinessEntities.cInterviewStartersDatasetEntity 'InterviewStartersDatasetEntity
            If versionChanged Then
                ' Sets up _systemAdminCSProxyService before it is used below.
                InstantiateSystemAdminCSProxyService()
                Dim interviewStartersDatasetTranslator As New EntityTranslators.InterviewStartersDatasetTranslator
                Dim listTranslator As New EntityTranslators.InterviewStarterTranslator
                _translatorService.RegisterEntityTranslator(interviewStartersDatasetTranslator)
                _translatorService.RegisterEntityTranslator(listTranslator)
                ' suppressRelogin is passed to GetInterviewStarters on the proxy unchanged.
                dataEntity = _translatorService.Translate(Of InterviewStarterController.Interface.BusinessEntities.cInterviewStartersDatasetEntity)(_systemAdminCSProxyService.GetInterviewStarters(suppressRelogin))
                '' We should badly come up with a way to ensure all locally used translators are removed before their scope is dead. 
                ''This must be a bug in the current managed entitytranlator service
                _translatorService.RemoveEntityTranslator(interviewStartersDatasetTranslator)
                _translatorService.RemoveEntityTranslator(listTranslator)

                Dim retryCount As Byte = 0
                Dim retry As Boolean = True
                While retry

                    Try
                        Dim CacheManagerInterview As CacheManager ' get instance of CacheManager for Interview metadata.
                        ' There is no storage-flush fallback here. A lookup failure goes to the
                        ' retry handlers, or is rethrown if it is not an I/O error.
                        CacheManagerInterview = CacheFactory.GetCacheManager("Interview")
                        If CacheManagerInterview.Contains("Data") Then
                            CacheManagerInterview.Flush()
                        End If
                        ' add to cache
                        CacheManagerInterview.Add("Data", dataEntity.cInterviewStarterList)
                        retry = False
                    Catch ex As System.IO.IsolatedStorage.IsolatedStorageException
                        ' As in the other workers, a failure is retried while retryCount is 5 or
                        ' less. The seventh consecutive failure is rethrown.
                        If retryCount > 5 Then
                            Throw
                        End If

                        retryCount += 1
                        System.Threading.Thread.Sleep(2000)
                    Catch ex As System.IO.IOException
                        If retryCount > 5 Then
                            Throw
                        End If

                        retryCount += 1
                        System.Threading.Thread.Sleep(2000)
                    Catch ex As Exception
                        Throw
                    End Try
                End While

            End If
        End Sub

        ''' <summary>
        ''' The ClientList entry point for "Interview" goes through the wrapper, so suppressRelogin
        ''' is False.
        ''' </summary>
        Private Function GetInterviewStarters(configList As Infrastructure.Interface.BusinessEntities.ClientList(Of cCacheConfig), versions As Concurrent.ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionChanged = CheckIfVersionChanged(configList, versions, "Interview")
            GetInterviewStarters(versionChanged)
            Return versionChanged
        End Function

        ''' <summary>
        ''' The ConcurrentBag entry point passes suppressRelogin True.
        ''' </summary>
        Private Function GetInterviewStarters(configList As Concurrent.ConcurrentBag(Of cCacheConfig), versions As Concurrent.ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionChanged = CheckIfVersionChanged(configList, versions, "Interview")
            GetInterviewStarters(versionChanged, True)
            Return versionChanged
        End Function

        ''' <summary>
        ''' Worker for the "TS" partition. It fetches time-study records through the OP proxy under
        ''' a lock on the literal "TS".
        ''' </summary>
        Private Sub GetTimeStudy(versionChanged As Boolean)

            Dim dataEntity As OperationController.Interface.BusinessEntities.cTimeStudyReadOnlyDatasetEntity
            If versionChanged Then
                ' Because of interning, any other lock on the literal "TS" in the process shares
                ' this monitor. Translation and the cache write for this partition run one at a
                ' time.
                SyncLock "TS"
                    InstantiateSystemAdminOPProxyService()
                    Dim datasetTranslator As New EntityTranslators.TimeStudyReadOnlyDatasetTranslator
                    Dim listTranslator As New EntityTranslators.TimeStudyReadOnlyTranslator
                    _translatorService.RegisterEntityTranslator(datasetTranslator)
                    _translatorService.RegisterEntityTranslator(listTranslator)
                    ' GetTimeStudyReadOnly takes no relogin flag, so this refresh cannot suppress
                    ' relogin.
                    dataEntity = _translatorService.Translate(Of OperationController.Interface.BusinessEntities.cTimeStudyReadOnlyDatasetEntity)(_systemAdminOperationProxyService.GetTimeStudyReadOnly())
                    '' We should badly come up with a way to ensure all locally used translators are removed before their scope is dead. 
                    ''This must be a bug in the current managed entitytranlator service
                    _translatorService.RemoveEntityTranslator(datasetTranslator)
                    _translatorService.RemoveEntityTranslator(listTranslator)


                    ' The retry loop runs inside the lock. Up to 6 sleeps of 2 seconds, 12 seconds
                    ' in all, are possible before a storage error is rethrown.
                    Dim retryCount As Byte = 0
                    Dim retry As Boolean = True
                    While retry

                        Try
                            Dim CacheManagerTS As CacheManager ' get instance of CacheManager for TS Category
                            ' The "TS" name here must match the partition name checked by the
                            ' entry point below.
                            CacheManagerTS = CacheFactory.GetCacheManager("TS")
                            If CacheManagerTS.Contains("Data") Then
                                CacheManagerTS.Flush()
                            End If
                            ' add to cache
                            CacheManagerTS.Add("Data", dataEntity.cTimeStudyReadOnlyList)
                            retry = False
                        Catch ex As System.IO.IsolatedStorage.IsolatedStorageException
                            If retryCount > 5 Then
                                Throw
                            End If

                            retryCount += 1
                            System.Threading.Thread.Sleep(2000)
                        Catch ex As System.IO.IOException
                            If retryCount > 5 Then
                                Throw
                            End If

                            retryCount += 1
                            System.Threading.Thread.Sleep(2000)
                        Catch ex As Exception
                            Throw
                        End Try
                    End While
                End SyncLock
            End If
        End Sub

        ''' <summary>
        ''' Checks the "TS" partition, refreshes it if the version changed, and returns the flag.
        ''' </summary>
        Private Function GetTimeStudy(configList As Infrastructure.Interface.BusinessEntities.ClientList(Of cCacheConfig), versions As Concurrent.ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionChanged = CheckIfVersionChanged(configList, versions, "TS")
            GetTimeStudy(versionChanged)
            Return versionChanged
        End Function

        ''' <summary>
        ''' Worker for the "TSActType" partition. It follows the same steps as the "TS" worker but
        ''' uses activity-type translators and the activity-type proxy call.
        ''' </summary>
        Private Sub GetTimeStudyActivityType(versionChanged As Boolean)

            Dim dataEntity As OperationController.Interface.BusinessEntities.cTimeStudyActivityTypeReadOnlyDatasetEntity
            If versionChanged Then
                ' Locks on the interned literal "TSActType", which is separate from the "TS" lock.
                ' The two time-study refreshes can therefore run at the same time.
                SyncLock "TSActType"
                    InstantiateSystemAdminOPProxyService()
                    Dim datasetTranslator As New EntityTranslators.TimeStudyActivityTypeReadOnlyDatasetTranslator
                    Dim listTranslator As New EntityTranslators.TimeStudyActivityTypeReadOnlyTranslator
                    _translatorService.RegisterEntityTranslator(datasetTranslator)
                    _translatorService.RegisterEntityTranslator(listTranslator)
                    ' The dataset and list translators are registered only for this call and
                    ' removed right after it.
                    dataEntity = _translatorService.Translate(Of OperationController.Interface.BusinessEntities.cTimeStudyActivityTypeReadOnlyDatasetEntity)(_systemAdminOperationProxyService.GetTimeStudyActivityTypeReadOnly())
                    '' We should badly come up with a way to ensure all locally used translators are removed before their scope is dead. 
                    ''This must be a bug in the current managed entitytranlator service
                    _translatorService.RemoveEntityTranslator(datasetTranslator)
                    _translatorService.RemoveEntityTranslator(listTranslator)

                    Dim retryCount As Byte = 0
                    Dim retry As Boolean = True
                    While retry

                        Try
                            Dim CacheManagerTS As CacheManager ' get instance of CacheManager for TS Category
                            ' The local variable is named after "TS", but the manager it gets is
                            ' "TSActType". The activity-type list never lands in the time-study
                            ' cache.
                            CacheManagerTS = CacheFactory.GetCacheManager("TSActType")
                            If CacheManagerTS.Contains("Data") Then
                                CacheManagerTS.Flush()
                            End If
                            ' add to cache
                            CacheManagerTS.Add("Data", dataEntity.cTimeStudyActivityTypeReadOnlyList)
                            retry = False
                        Catch ex As System.IO.IsolatedStorage.IsolatedStorageException
                            ' As in the other workers, storage errors are retried until retryCount
                            ' passes 5, and then rethrown.
                            If retryCount > 5 Then
                                Throw
                            End If

                            retryCount += 1
                            System.Threading.Thread.Sleep(2000)
                        Catch ex As System.IO.IOException
                            If retryCount > 5 Then
                                Throw
                            End If

                            retryCount += 1
                            System.Threading.Thread.Sleep(2000)
                        Catch ex As Exception
                            Throw
                        End Try
                    End While
                End SyncLock
            End If
        End Sub

        ''' <summary>
        ''' The only entry point for "TSActType". It takes a ClientList and returns whether the
        ''' refresh ran.
        ''' </summary>
        Private Function GetTimeStudyActivityType(configList As Infrastructure.Interface.BusinessEntities.ClientList(Of cCacheConfig), versions As Concurrent.ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionChanged = CheckIfVersionChanged(configList, versions, "TSActType")
            GetTimeStudyActivityType(versionChanged)
            Return versionChanged
        End Function

        ''' <summary>
        ''' Calls the two-argument GetIncomeGuideline with suppressRelogin False. The catch only
        ''' rethrows.
        ''' </summary>
        Private Sub GetIncomeGuideline(versionChanged As Boolean)
            Try
                GetIncomeGuideline(versionChanged, False)
            Catch ex As Exception
                Throw
            End Try
        End Sub

#End Region

    End Class
End Namespace
