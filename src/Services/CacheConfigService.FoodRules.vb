' Refreshes the local food-rule and detail-product caches from the food management proxy service.
' The food-rule path runs only when a version check reports a change: it registers a set of entity
' translators with the shared translator service, fetches and translates one server dataset,
' removes the translators, then writes each list under its own key in the "FoodRule" cache. The
' detail-product path fetches a dataset and translates it the same way. It then stores the
' dataset's list in the "DP" cache and rewrites the "Product" entry of the "FoodRule" cache. Cache
' writes retry on isolated-storage and I/O errors with a two-second pause, and a final check on
' _asyncCallsList decides whether NotifyDetailProductAvailable is raised.
Imports TALMEBEX.ApplicationBlocks.Caching
Imports TALMEBEX.CacheConfigController.Interface
Imports TALMEBEX.CacheConfigController.Interface.Services
Imports TALMEBEX.FoodRuleController.Interface
Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Services.FoodManagement
Imports TALMEBEX.Services.FoodManagement.BusinessObjects
Imports System.Collections.Concurrent
Imports System.IO
Imports TALMEBEX.CacheConfigController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.Collections
Imports System.IO.IsolatedStorage

Namespace Services

    Partial Public Class CacheConfigService
        Implements ICacheConfigService, IDisposable

#Region " Class Members "

#End Region


#Region " Private Methods "

#Region "Food Rules"

        ''' <summary>
        ''' Does nothing unless versionChanged is True; suppressRelogin goes only to the proxy
        ''' fetch, and the translated dataset is then spread over several keys of the "FoodRule"
        ''' cache, replacing the entries from an earlier run.
        ''' </summary>
        Private Sub GetFoodRules(ByVal versionChanged As Boolean, ByVal suppressRelogin As Boolean)

            ' Assigned and read only inside the versionChanged branch; it carries the client-side
            ' dataset from the translation step to the cache writes.
            Dim foodRuleLastUpdated As cFoodRulesReadOnlyDatasetEntity

            If versionChanged Then

                ' Makes sure _foodManagementProxyService is ready before the fetch inside the Try
                ' block below.
                InstantiateFoodManagementProxyService()

                'register the translators
                Dim foodRulesTranslator As New TALMEBEX.CacheConfigController.EntityTranslators.FoodRulesReadOnlyDatasetTranslator

                Dim detailProductReadOnlyTranslator As New TALMEBEX.CacheConfigController.EntityTranslators.DetailProductReadOnlyTranslator

                Dim FIRebateRateROTranslator As New TALMEBEX.CacheConfigController.EntityTranslators.FIRebateRateROTranslator

                Dim FoodCategoryReadOnlyTranslator As New TALMEBEX.CacheConfigController.EntityTranslators.FoodCategoryReadOnlyTranslator

                Dim FoodInFoodRuleTranslator As New TALMEBEX.CacheConfigController.EntityTranslators.FoodInFoodRuleTranslator

                Dim FoodInModelTranslator As New TALMEBEX.CacheConfigController.EntityTranslators.FoodInModelTranslator

                Dim FoodRuleForProfileTranslator As New TALMEBEX.CacheConfigController.EntityTranslators.FoodRuleForProfileTranslator

                Dim FoodRuleReadOnlyTranslator As New TALMEBEX.CacheConfigController.EntityTranslators.FoodRuleReadOnlyTranslator

                Dim FoodRulesReadOnlyDatasetTranslator As New TALMEBEX.CacheConfigController.EntityTranslators.FoodRulesReadOnlyDatasetTranslator

                Dim FRPPReadOnlyTranslator As New TALMEBEX.CacheConfigController.EntityTranslators.FRPPReadOnlyTranslator

                Dim FRProdReadOnlyTranslator As New TALMEBEX.CacheConfigController.EntityTranslators.FRProdReadOnlyTranslator

                Dim ModelForProfileTranslator As New TALMEBEX.CacheConfigController.EntityTranslators.ModelForProfileTranslator

                Dim MPContainerReadOnlyTranslator As New TALMEBEX.CacheConfigController.EntityTranslators.MPContainerReadOnlyTranslator

                Dim MRxPPReadOnlyTranslator As New TALMEBEX.CacheConfigController.EntityTranslators.MRxPPReadOnlyTranslator

                Dim MRxReadOnlyTranslator As New TALMEBEX.CacheConfigController.EntityTranslators.MRxReadOnlyTranslator

                Dim PProfileReadOnlyTranslator As New TALMEBEX.CacheConfigController.EntityTranslators.PProfileReadOnlyTranslator

                Dim FoodChangeTranslator As New TALMEBEX.CacheConfigController.EntityTranslators.FoodChangeTranslator

                Dim ProdContainerReadOnlyTranslator As New TALMEBEX.CacheConfigController.EntityTranslators.ProdContainerReadOnlyTranslator

                Dim ProductReadOnlyTranslator As New TALMEBEX.CacheConfigController.EntityTranslators.ProductReadOnlyTranslator

                Dim UPCRebateRateROTranslator As New TALMEBEX.CacheConfigController.EntityTranslators.UPCRebateRateROTranslator

                Dim detailProductPeerGroupReadOnlyTranslator As New TALMEBEX.CacheConfigController.EntityTranslators.DetailProductPeerGroupReadOnlyTranslator

                Dim WICFormulaLevelReadOnlyTranslator As New TALMEBEX.CacheConfigController.EntityTranslators.WICFormulaLevelReadOnlyTranslator

                Dim InvalidDetailProductReadOnlyTranslator As New TALMEBEX.CacheConfigController.EntityTranslators.InvalidDetailProductReadOnlyTranslator

                ' All 23 translators are registered before Translate runs and are removed in the
                ' Finally block by the same instances, so a new translator must be added to both
                ' lists; foodRulesTranslator and FoodRulesReadOnlyDatasetTranslator are two
                ' separate instances of one type, each registered and removed on its own.
                _translatorService.RegisterEntityTranslator(foodRulesTranslator)

                _translatorService.RegisterEntityTranslator(detailProductReadOnlyTranslator)

                _translatorService.RegisterEntityTranslator(FIRebateRateROTranslator)

                _translatorService.RegisterEntityTranslator(FoodCategoryReadOnlyTranslator)

                _translatorService.RegisterEntityTranslator(FoodInFoodRuleTranslator)

                _translatorService.RegisterEntityTranslator(FoodInModelTranslator)

                _translatorService.RegisterEntityTranslator(FoodRuleForProfileTranslator)

                _translatorService.RegisterEntityTranslator(FoodRuleReadOnlyTranslator)

                _translatorService.RegisterEntityTranslator(FoodRulesReadOnlyDatasetTranslator)

                _translatorService.RegisterEntityTranslator(FRPPReadOnlyTranslator)

                _translatorService.RegisterEntityTranslator(FRProdReadOnlyTranslator)

                _translatorService.RegisterEntityTranslator(ModelForProfileTranslator)

                _translatorService.RegisterEntityTranslator(MPContainerReadOnlyTranslator)

                _translatorService.RegisterEntityTranslator(MRxPPReadOnlyTranslator)

                _translatorService.RegisterEntityTranslator(MRxReadOnlyTranslator)

                _translatorService.RegisterEntityTranslator(PProfileReadOnlyTranslator)

                _translatorService.RegisterEntityTranslator(FoodChangeTranslator)

                _translatorService.RegisterEntityTranslator(ProdContainerReadOnlyTranslator)

                _translatorService.RegisterEntityTranslator(ProductReadOnlyTranslator)

                _translatorService.RegisterEntityTranslator(UPCRebateRateROTranslator)

                _translatorService.RegisterEntityTranslator(detailProductPeerGroupReadOnlyTranslator)

                _translatorService.RegisterEntityTranslator(WICFormulaLevelReadOnlyTranslator)

                _translatorService.RegisterEntityTranslator(InvalidDetailProductReadOnlyTranslator)

                Try
                    'get WIC Meta Data list
                    Dim foodRuleServerEntity As FoodRulesReadOnlyDatasetEntity = _foodManagementProxyService.GetFoodRulesReadOnly(suppressRelogin)

                    'convert to foodRuleRODatasetEntity
                    foodRuleLastUpdated = _translatorService.Translate(Of cFoodRulesReadOnlyDatasetEntity)(foodRuleServerEntity)
                Finally
                    ' The translators are removed right after the single Translate call, even
                    ' when the fetch or the translation throws, so the service holds them only
                    ' for this fetch.
                    _translatorService.RemoveEntityTranslator(foodRulesTranslator)

                    _translatorService.RemoveEntityTranslator(detailProductReadOnlyTranslator)

                    _translatorService.RemoveEntityTranslator(FIRebateRateROTranslator)

                    _translatorService.RemoveEntityTranslator(FoodCategoryReadOnlyTranslator)

                    _translatorService.RemoveEntityTranslator(FoodInFoodRuleTranslator)

                    _translatorService.RemoveEntityTranslator(FoodInModelTranslator)

                    _translatorService.RemoveEntityTranslator(FoodRuleForProfileTranslator)

                    _translatorService.RemoveEntityTranslator(FoodRuleReadOnlyTranslator)

                    _translatorService.RemoveEntityTranslator(FoodRulesReadOnlyDatasetTranslator)

                    _translatorService.RemoveEntityTranslator(FRPPReadOnlyTranslator)

                    _translatorService.RemoveEntityTranslator(FRProdReadOnlyTranslator)

                    _translatorService.RemoveEntityTranslator(ModelForProfileTranslator)

                    _translatorService.RemoveEntityTranslator(MPContainerReadOnlyTranslator)

                    _translatorService.RemoveEntityTranslator(MRxPPReadOnlyTranslator)

                    _translatorService.RemoveEntityTranslator(MRxReadOnlyTranslator)

                    _translatorService.RemoveEntityTranslator(PProfileReadOnlyTranslator)

                    _translatorService.RemoveEntityTranslator(FoodChangeTranslator)

                    _translatorService.RemoveEntityTranslator(ProdContainerReadOnlyTranslator)

                    _translatorService.RemoveEntityTranslator(ProductReadOnlyTranslator)

                    _translatorService.RemoveEntityTranslator(UPCRebateRateROTranslator)

                    _translatorService.RemoveEntityTranslator(detailProductPeerGroupReadOnlyTranslator)

                    _translatorService.RemoveEntityTranslator(WICFormulaLevelReadOnlyTranslator)

                    _translatorService.RemoveEntityTranslator(InvalidDetailProductReadOnlyTranslator)
                End Try

                ' Retry budget for the cache writes: failCount starts at 0 and is checked before
                ' it is incremented, so at most seven attempts are made with six 2-second sleeps,
                ' about 12 seconds of waiting, before the seventh isolated-storage or I/O failure
                ' is rethrown.
                Dim failCount As Byte = 0
                Dim beginFlush As Boolean = True

                ' Each pass starts again from the first key, so a failure partway through is
                ' followed by a rewrite of every entry on the next pass.
                While beginFlush
                    Try
                        Dim foodRuleManager As CacheManager
                        Try
                            ' If opening the cache fails for any reason, the isolated storage
                            ' backing the "FoodRule" cache is flushed and the open is tried once
                            ' more; a second failure falls through to the outer handlers and their
                            ' retry budget.
                            foodRuleManager = CacheFactory.GetCacheManager("FoodRule")
                        Catch ex As Exception 'if any bad things happen to existing FR files, flush files on disk and try again

                            Dim backing As New IsolatedStorageBackingStore("FoodRule")
                            backing.Flush()
                            foodRuleManager = CacheFactory.GetCacheManager("FoodRule")
                        End Try

                        ' Each key is removed before it is added so the entry from the previous
                        ' refresh is replaced by the newly translated list.
                        If foodRuleManager.Contains("Profile") Then
                            foodRuleManager.Remove("Profile")
                        End If

                        foodRuleManager.Add("Profile", foodRuleLastUpdated.cPProfileReadOnlyList)

                        If foodRuleManager.Contains("FoodRule") Then
                            foodRuleManager.Remove("FoodRule")
                        End If

                        foodRuleManager.Add("FoodRule", foodRuleLastUpdated.cFoodRuleReadOnlyList)

                        If foodRuleManager.Contains("ModelRx") Then
                            foodRuleManager.Remove("ModelRx")
                        End If

                        foodRuleManager.Add("ModelRx", foodRuleLastUpdated.cMRxReadOnlyList)

                        If foodRuleManager.Contains("Category") Then
                            foodRuleManager.Remove("Category")
                        End If

                        foodRuleManager.Add("Category", foodRuleLastUpdated.cFoodCategoryReadOnlyList)

                        If foodRuleManager.Contains("WICFormulaLevel") Then
                            foodRuleManager.Remove("WICFormulaLevel")
                        End If

                        foodRuleManager.Add("WICFormulaLevel", foodRuleLastUpdated.cWICFormulaLevelReadOnlyList)

                        If foodRuleManager.Contains("Product") Then
                            foodRuleManager.Remove("Product")
                        End If

                        foodRuleManager.Add("Product", foodRuleLastUpdated.cProductReadOnlyList)

                        If foodRuleManager.Contains("DetailProduct") Then
                            foodRuleManager.Remove("DetailProduct")
                        End If

                        ' DetailProduct holds the versionChanged flag rather than product data;
                        ' inside this branch the flag is always True.
                        foodRuleManager.Add("DetailProduct", versionChanged)

                        ' Removes any item stored under "DetailProduct" in the root WorkItem's
                        ' Items collection, so the root WorkItem no longer holds what was stored
                        ' there before this refresh.
                        If versionChanged AndAlso _workItem.RootWorkItem.Items().Contains("DetailProduct") Then
                            _workItem.RootWorkItem.Items.Remove(_workItem.RootWorkItem.Items()("DetailProduct"))
                        End If

                        If foodRuleManager.Contains("InvalidDP") Then
                            foodRuleManager.Remove("InvalidDP")
                        End If

                        foodRuleManager.Add("InvalidDP", foodRuleLastUpdated.cInvalidDetailProductReadOnlyList)

                        ' Version is removed and not re-added, so after a successful pass the
                        ' cache has no Version entry.
                        If foodRuleManager.Contains("Version") Then
                            foodRuleManager.Remove("Version")
                        End If

                        ' Reached only when every write in the pass succeeded; this ends the retry
                        ' loop.
                        beginFlush = False
                    Catch isoex As IsolatedStorageException
                        ' Values 0 to 5 sleep and retry; at 6 the original exception is rethrown.
                        If failCount > 5 Then
                            Throw
                        End If
                        failCount += 1
                        Threading.Thread.Sleep(2000)
                    Catch ioex As IOException
                        If failCount > 5 Then
                            Throw
                        End If
                        failCount += 1
                        Threading.Thread.Sleep(2000)
                    Catch ex As Exception
                        ' Any other exception type is rethrown at once with no retry.
                        Throw
                    End Try
                End While
            End If

        End Sub

        ''' <summary>
        ''' Runs the version check for "FoodRule" against a ClientList of configs, passes the result
        ''' on to GetFoodRules(versionChanged) and returns it, so the caller can tell whether a
        ''' refresh was attempted.
        ''' </summary>
        Private Function GetFoodRules(ByVal configList As ClientList(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "FoodRule")

            GetFoodRules(versionChanged)

            Return versionChanged
        End Function

        ''' <summary>
        ''' ConcurrentBag variant of the same check; it always calls the refresh with
        ''' suppressRelogin True, so that value reaches the proxy fetch.
        ''' </summary>
        Private Function GetFoodRules(ByVal configList As ConcurrentBag(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "FoodRule")

            GetFoodRules(versionChanged, True)

            Return versionChanged
        End Function

        ''' <summary>
        ''' Uses 1 as the fullset value.
        ''' </summary>
        Private Function GetDetailProducts(ByVal promtForLogin As Boolean) As Boolean
            Return GetDetailProducts(promtForLogin, 1)
        End Function

        ''' <summary>
        ''' Passes suppressRelogin False; the Catch only rethrows, so exceptions reach the caller
        ''' unchanged.
        ''' </summary>
        Private Function GetDetailProducts(ByVal promtForLogin As Boolean, ByVal fullset As Integer) As Boolean

            Try
                Return GetDetailProducts(promtForLogin, fullset, False)

            Catch ex As Exception
                Throw
            End Try
        End Function

        ''' <summary>
        ''' Returns True whenever it returns, whether or not the server sent data.
        ''' </summary>
        Private Function GetDetailProducts(ByVal promtForLogin As Boolean, ByVal fullset As Integer, ByVal suppressRelogin As Boolean) As Boolean

            ' Seeds key 1 with False before the fetch; TryAdd leaves an existing entry for key 1
            ' unchanged, so a value already stored there is kept.
            _asyncCallsList.TryAdd(1, False)

            Dim versionChanged As Boolean = True

            InstantiateFoodManagementProxyService()

            Dim detailProductServerEntity As DetailProductReadOnlyDatasetEntity = _foodManagementProxyService.GetDetailProductsReadOnly(fullset, suppressRelogin)

            ' A Nothing result skips the cache update and with it the flag check and event at the
            ' end of AddDetailProductsAvailable.
            If Not detailProductServerEntity Is Nothing Then

                AddDetailProductsAvailable(detailProductServerEntity)

            End If

            Return versionChanged

        End Function

        ''' <summary>
        ''' Translates the server dataset, writes its detail-product list under "Data" in the "DP"
        ''' cache, rewrites the "Product" entry of the "FoodRule" cache and finally settles the
        ''' pending flag for key 1.
        ''' </summary>
        Private Sub AddDetailProductsAvailable(ByVal serverEntity As DetailProductReadOnlyDatasetEntity)

            Dim detailProductsLastUpdated As cDetailProductReadOnlyDatasetEntity
            'register translator
            Dim detailProductReadOnlyDatasetTranslator As New TALMEBEX.CacheConfigController.EntityTranslators.DetailProductReadOnlyDatasetTranslator

            Dim detailProductReadOnlyTranslator As New TALMEBEX.CacheConfigController.EntityTranslators.DetailProductReadOnlyTranslator

            Dim UPCRebateRateROTranslator As New TALMEBEX.CacheConfigController.EntityTranslators.UPCRebateRateROTranslator

            Dim detailProductPeerGroupReadOnlyTranslator As New TALMEBEX.CacheConfigController.EntityTranslators.DetailProductPeerGroupReadOnlyTranslator

            ' Only these four translators are registered for the detail-product dataset, and they
            ' are removed right after the single Translate call.
            _translatorService.RegisterEntityTranslator(detailProductReadOnlyDatasetTranslator)

            _translatorService.RegisterEntityTranslator(detailProductReadOnlyTranslator)

            _translatorService.RegisterEntityTranslator(UPCRebateRateROTranslator)

            _translatorService.RegisterEntityTranslator(detailProductPeerGroupReadOnlyTranslator)

            'convert to dpRODatasetEntity
            detailProductsLastUpdated = _translatorService.Translate(Of cDetailProductReadOnlyDatasetEntity)(serverEntity)

            _translatorService.RemoveEntityTranslator(detailProductReadOnlyDatasetTranslator)

            _translatorService.RemoveEntityTranslator(detailProductReadOnlyTranslator)

            _translatorService.RemoveEntityTranslator(UPCRebateRateROTranslator)

            _translatorService.RemoveEntityTranslator(detailProductPeerGroupReadOnlyTranslator)

            ' Same budget as in GetFoodRules: up to seven attempts with 2-second sleeps; failCount
            ' is not reset before the second loop, so failures in both loops count toward the same
            ' limit.
            Dim failCount As Byte = 0
            Dim beginWrite As Boolean = True
            ' Stays Nothing when the "FoodRule" cache has no Product entry, which skips the merge
            ' and rewrite further down.
            Dim products As Infrastructure.Interface.BusinessEntities.ClientList(Of FoodRuleController.Interface.BusinessEntities.cProductReadOnly) = Nothing

            While beginWrite
                Try
                    'put list into cache
                    Dim dpManager As CacheManager
                    Try
                        ' On any failure to open, the "DP" isolated storage is flushed and the
                        ' open retried once; a second failure goes to the outer handlers.
                        dpManager = CacheFactory.GetCacheManager("DP")
                    Catch ex As Exception 'if any bad things happen to existing DP files, flush files on disk and try again

                        Dim backing As New IsolatedStorageBackingStore("DP")
                        backing.Flush()
                        dpManager = CacheFactory.GetCacheManager("DP")
                    End Try

                    ' Flush clears the whole "DP" cache, not only the Data key, so any other
                    ' entries in it are dropped before the new list is added.
                    If dpManager.Contains("Data") Then
                        dpManager.Flush()
                    End If

                    dpManager.Add("Data", detailProductsLastUpdated.cDetailProductReadOnlyList)

                    ' This open has no flush fallback; a failure here goes to the retry handlers,
                    ' and because the DP write above is part of the same Try, the next pass writes
                    ' Data again.
                    Dim fr As Object = CacheFactory.GetCacheManager("FoodRule").GetData("Product")
                    If Not fr Is Nothing Then
                        products = CType(fr, Global.TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of Global.TALMEBEX.FoodRuleController.Interface.BusinessEntities.cProductReadOnly))
                    End If

                    beginWrite = False
                Catch isoex As IsolatedStorageException
                    If failCount > 5 Then
                        Throw
                    End If
                    failCount += 1
                    Threading.Thread.Sleep(2000)
                Catch ioex As IOException
                    If failCount > 5 Then
                        Throw
                    End If
                    failCount += 1
                    Threading.Thread.Sleep(2000)
                Catch ex As Exception
                    Throw
                End Try
            End While

            'update food rules cache to include product data
            If Not products Is Nothing Then
                ' Fills DistinctProducts keyed by UPC; TryAdd keeps the first product for a UPC,
                ' so with UPCs A, B, A in that order the dictionary ends with two entries and A
                ' maps to the first product.
                products.ForEach(Sub(product) detailProductsLastUpdated.DistinctProducts.TryAdd(product.Upc, product))

                beginWrite = True
                While beginWrite
                    ' The lock is on the interned string literal "FoodRule", so it excludes any
                    ' other SyncLock on that same literal in the process, and the 2-second retry
                    ' sleeps happen while it is held.
                    SyncLock ("FoodRule")
                        Try
                            Dim foodManager As CacheManager
                            foodManager = CacheFactory.GetCacheManager("FoodRule")
                            If foodManager.Contains("Product") Then
                                foodManager.Remove("Product")
                            End If

                            ' Writes back the same list object that was read from the cache under
                            ' Product.
                            foodManager.Add("Product", products)
                            beginWrite = False
                        Catch isoex As IsolatedStorageException
                            If failCount > 5 Then
                                Throw
                            End If
                            failCount += 1
                            Threading.Thread.Sleep(2000)
                        Catch ioex As IOException
                            If failCount > 5 Then
                                Throw
                            End If
                            failCount += 1
                            Threading.Thread.Sleep(2000)
                        Catch ex As Exception
                            Throw
                        End Try
                    End SyncLock
                End While
            End If

            ' The event fires only when key 1 holds True at this point; the False seeded in
            ' GetDetailProducts suppresses it unless the value was changed in the meantime, and
            ' the entry is removed either way so the next call seeds a fresh one.
            If _asyncCallsList.ContainsKey(1) Then
                Dim result As Boolean = _asyncCallsList(1)
                ' TryRemove writes the removed value into result, so the check below uses the
                ' value held at the moment of removal.
                _asyncCallsList.TryRemove(1, result)

                If result Then
                    ' The event argument carries 1, the same key used in _asyncCallsList.
                    RaiseEvent NotifyDetailProductAvailable(Me, New TALMEBEX.Infrastructure.Interface.EventArgs(Of Short)(1))
                End If
            End If
        End Sub


#End Region 'Food Rules

#End Region

    End Class
End Namespace
