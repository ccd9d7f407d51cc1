' Keeps client-side caches of reference data current. Detail products, codes, EBT message types,
' processing standards and error messages are fetched from proxy services, while zip-code and
' other named caches are only flushed. Each loader registers a set of entity translators,
' translates the proxy result into controller entities and removes the translators again. It then
' writes the result into a named cache manager, retrying on isolated-storage and IO failures with
' two-second pauses. The overloads that take a config list and a version dictionary ask
' CheckIfVersionChanged about one cache key, pass that flag to the matching loader and return it.
' Detail products arrive either through a background event, which also updates flags on the cached
' Product list, or through a direct fetch; writers lock on interned strings equal to the cache
' names.
Imports TALMEBEX.CacheConfigController.Interface.Services
Imports TALMEBEX.CacheConfigController.Interface.BusinessEntities
Imports System.Collections.ObjectModel
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports System.Collections.Concurrent
Imports System.Threading

Namespace Services
    Partial Public Class CacheConfigService
        Implements ICacheConfigService, IDisposable

#Region " Class Member Declarations "

#End Region

#Region " Events "
#End Region


#Region " Get Data Section"

#Region " Detail Products"
        ''' <summary>
        ''' Runs on a background thread rather than the publisher's. The translated list replaces
        ''' the "DetailProduct" item of the root work item and sets ContainsDetailProducts and
        ''' ContainsActiveDetailProducts on every container of every product in the cached Product
        ''' list.
        ''' </summary>
        <Microsoft.Practices.CompositeUI.EventBroker.EventSubscription("DetailProductsAvailable", Thread:=Microsoft.Practices.CompositeUI.EventBroker.ThreadOption.Background)> _
        Public Sub OnDetailProductsAvailable(ByVal sender As Object, ByVal e As Infrastructure.Interface.EventArgs(Of TALMEBEX.Services.FoodManagement.BusinessObjects.DetailProductReadOnlyDatasetEntity))
            'Translate the Business Object - This will be used to get all the nested product info
            Dim detailProductTranslator As New EntityTranslators.DetailProductReadOnlyDatasetTranslator
            ' Besides the dataset translator, one translator each is built for the nested detail
            ' product, rebate rate and peer group types.
            Dim detailProductROTranslator As New EntityTranslators.DetailProductReadOnlyTranslator
            Dim upcRebateRateROTranslator As New EntityTranslators.UPCRebateRateROTranslator
            Dim detailProductPeerGroupReadOnlyTranslator As New EntityTranslators.DetailProductPeerGroupReadOnlyTranslator
            'Register Translators
            _translatorService.RegisterEntityTranslator(detailProductTranslator)
            ' Registration lasts only around the single Translate call below; the same instances
            ' are removed right after it.
            _translatorService.RegisterEntityTranslator(detailProductROTranslator)
            _translatorService.RegisterEntityTranslator(upcRebateRateROTranslator)
            _translatorService.RegisterEntityTranslator(detailProductPeerGroupReadOnlyTranslator)
            'Cast
            Dim detailProductDataEntity As FoodRuleController.Interface.BusinessEntities.cDetailProductReadOnlyDatasetEntity = _translatorService.Translate(Of FoodRuleController.Interface.BusinessEntities.cDetailProductReadOnlyDatasetEntity)(e.Data)
            'Unregister Translators
            _translatorService.RemoveEntityTranslator(detailProductTranslator)
            _translatorService.RemoveEntityTranslator(detailProductROTranslator)
            _translatorService.RemoveEntityTranslator(upcRebateRateROTranslator)
            _translatorService.RemoveEntityTranslator(detailProductPeerGroupReadOnlyTranslator)

            ' Retry state: an IsolatedStorageException or IOException increments errorCount and
            ' sleeps two seconds, and once errorCount has passed 5 the next such failure is
            ' rethrown. Trace: failures one to six each sleep, the seventh is rethrown, so there
            ' are at most seven attempts and about twelve seconds of waiting.
            Dim errorCount As Byte = 0
            Dim goAhead As Boolean = True
            While goAhead
                ' The lock is taken for each attempt on the interned literal "FoodRule" and is
                ' still held during the two-second sleep. Other code locking that string, such as
                ' GetDetail_Products or a FlushCache("FoodRule") call, waits out the retries.
                SyncLock "FoodRule"
                    Try
                        ' The manager is obtained inside the Try, so a storage failure while
                        ' getting it is retried like any other step.
                        Dim cacheManager As ApplicationBlocks.Caching.CacheManager = ApplicationBlocks.Caching.CacheFactory.GetCacheManager("FoodRule")
                        ' The "DetailProduct" entry in the FoodRule cache is replaced with False;
                        ' the list itself is published in the root work item below, not in this
                        ' cache.
                        If (cacheManager.Contains("DetailProduct")) Then cacheManager.Remove("DetailProduct")
                        cacheManager.Add("DetailProduct", False)
                        Dim objList As Infrastructure.Interface.BusinessEntities.ClientList(Of FoodRuleController.Interface.BusinessEntities.cProductReadOnly) = Nothing
                        ' The cached Product list is read here so that its containers can be
                        ' marked. When it is absent, no flags are set and the Product entry is not
                        ' rewritten.
                        Dim returnObj As Object = cacheManager.GetData("Product")
                        If (Not returnObj Is Nothing) Then
                            objList = CType(returnObj, Infrastructure.Interface.BusinessEntities.ClientList(Of FoodRuleController.Interface.BusinessEntities.cProductReadOnly))
                        End If

                        'Workaround to remove the default values and then add new cache config object to the root wi items
                        If _workItem.RootWorkItem.Items.Contains("DetailProduct") Then
                            ' The earlier item is removed first, so the Add below registers the
                            ' new list under the same name in its place.
                            _workItem.RootWorkItem.Items.Remove(_workItem.RootWorkItem.Items("DetailProduct"))
                        End If
                        If (Not objList Is Nothing) Then
                            ' A new criteria table is built on each attempt and reused for all
                            ' containers. It is cleared after each container because Hashtable.Add
                            ' throws on a key that is already present.
                            Dim container As Collections.Hashtable = New Collections.Hashtable
                            For Each product In objList
                                For Each prodContainer In product.cProdContainerReadOnlyList
                                    Dim det As FoodRuleController.Interface.BusinessEntities.cDetailProductReadOnly = Nothing
                                    ' Trace: if the first detail product matching this PCon_ID has
                                    ' status "I", ContainsDetailProducts is True. The second
                                    ' lookup, which also requires Status "A", then decides
                                    ' ContainsActiveDetailProducts. With no match at all, both
                                    ' flags are False.
                                    container.Add("PCon_ID", prodContainer.ID)
                                    det = detailProductDataEntity.cDetailProductReadOnlyList.FindFirstInTheList(container)
                                    prodContainer.ContainsDetailProducts = (det IsNot Nothing)

                                    If det Is Nothing Then
                                        prodContainer.ContainsActiveDetailProducts = False
                                    Else
                                        If det.Status.Equals("A") Then
                                            prodContainer.ContainsActiveDetailProducts = True
                                        Else
                                            ' Reached only when the first match is not active;
                                            ' adding Status narrows the search to an active detail
                                            ' product on the same container.
                                            container.Add("Status", "A")
                                            det = detailProductDataEntity.cDetailProductReadOnlyList.FindFirstInTheList(container)
                                            prodContainer.ContainsActiveDetailProducts = (det IsNot Nothing)
                                        End If
                                    End If
                                    det = Nothing
                                    ' Without this Clear, the next container's Add of "PCon_ID"
                                    ' would throw a duplicate-key exception.
                                    container.Clear()
                                Next
                            Next
                            ' Written back only when a Product list was read, replacing the
                            ' previous entry with the list whose flags were just set.
                            If (cacheManager.Contains("Product")) Then cacheManager.Remove("Product")
                            cacheManager.Add("Product", objList)
                        End If

                        ' Runs whether or not a Product list was found.
                        _workItem.RootWorkItem.Items.Add(detailProductDataEntity.cDetailProductReadOnlyList, "DetailProduct")

                        ' An entry under key 1 is consumed here. TryRemove deletes it and puts its
                        ' Boolean value into notifyRequested, and NotifyDetailProductAvailable is
                        ' raised with 1 only when that value is True.
                        If (_asyncCallsList.ContainsKey(1)) Then
                            Dim notifyRequested As Boolean = _asyncCallsList.Item(1)
                            _asyncCallsList.TryRemove(1, notifyRequested)
                            If (notifyRequested = True) Then
                                RaiseEvent NotifyDetailProductAvailable(Me, New Infrastructure.Interface.EventArgs(Of Short)(1))
                            End If
                        End If


                        ' Reached only when every step above succeeded.
                        goAhead = False
                    Catch ex As System.IO.IsolatedStorage.IsolatedStorageException
                        If errorCount > 5 Then
                            Throw
                        Else
                            errorCount += 1
                            Thread.Sleep(2000)
                        End If
                    Catch ex As System.IO.IOException
                        If errorCount > 5 Then
                            Throw
                        Else
                            errorCount += 1
                            Thread.Sleep(2000)
                        End If
                    Catch ex As Exception
                        ' Any exception other than the two storage types is rethrown at once,
                        ' without a retry.
                        Throw
                    End Try
                End SyncLock
            End While
        End Sub

        ''' <summary>
        ''' Writes the number of detail products to the console, together with the totals of their
        ''' peer group and rebate rate lists; a null entity writes nothing. Example: two detail
        ''' products with 3 and 1 peer groups and 0 and 2 rebates print 2, 4 and 2.
        ''' </summary>
        Private Sub CountDump(ByVal entity As FoodRuleController.Interface.BusinessEntities.cDetailProductReadOnlyDatasetEntity)
            If entity IsNot Nothing Then
                System.Console.WriteLine("cDetailProductReadOnlyList.Count: " + entity.cDetailProductReadOnlyList.Count.ToString())
                Dim ppgCount As Integer = 0
                Dim rebateCount As Integer = 0
                For Each detailProductRO As FoodRuleController.Interface.BusinessEntities.cDetailProductReadOnly In entity.cDetailProductReadOnlyList
                    ' Counts are summed across all detail products, not reported for each one.
                    ppgCount = ppgCount + detailProductRO.cDetailProductPeerGroupReadOnlyList.Count
                    rebateCount = rebateCount + detailProductRO.cUPCRebateRateROList.Count
                Next
                System.Console.WriteLine("TotalPerGroup Count : " + ppgCount.ToString())
                System.Console.WriteLine("TotalRebate Count : " + rebateCount.ToString())
            End If
        End Sub

        ''' <summary>
        ''' Calls GetDetail_Products with the argument 1.
        ''' </summary>
        Private Sub GetDetailProducts()
            GetDetail_Products(1)
        End Sub

        ''' <summary>
        ''' Direct fetch that repeats the event handler's cache and work-item steps. It does not
        ''' touch the Product list or _asyncCallsList and has no retry loop, so any failure
        ''' propagates to the caller. Fullset is passed unchanged to GetDetailProductsReadOnly.
        ''' </summary>
        Private Sub GetDetail_Products(ByVal Fullset As Integer)
            ' Holds the same "FoodRule" lock as OnDetailProductsAvailable for the whole proxy call
            ' and translation, so the two never replace the DetailProduct item at the same time.
            SyncLock "FoodRule"
                Dim cacheManager As ApplicationBlocks.Caching.CacheManager = ApplicationBlocks.Caching.CacheFactory.GetCacheManager("FoodRule")
                'get all participating peer groups
                InstantiateFoodManagementProxyService()
                'Translate the Business Object - This will be used to get all the nested product info
                Dim detailProductTranslator As New EntityTranslators.DetailProductReadOnlyDatasetTranslator
                Dim detailProductROTranslator As New EntityTranslators.DetailProductReadOnlyTranslator
                Dim upcRebateRateROTranslator As New EntityTranslators.UPCRebateRateROTranslator
                Dim detailProductPeerGroupReadOnlyTranslator As New EntityTranslators.DetailProductPeerGroupReadOnlyTranslator
                'Register Translators
                _translatorService.RegisterEntityTranslator(detailProductTranslator)
                _translatorService.RegisterEntityTranslator(detailProductROTranslator)
                _translatorService.RegisterEntityTranslator(upcRebateRateROTranslator)
                _translatorService.RegisterEntityTranslator(detailProductPeerGroupReadOnlyTranslator)
                'Get the Business Object
                Dim detailProductDataEntity As FoodRuleController.Interface.BusinessEntities.cDetailProductReadOnlyDatasetEntity = _translatorService.Translate(Of FoodRuleController.Interface.BusinessEntities.cDetailProductReadOnlyDatasetEntity)(_foodManagementProxyService.GetDetailProductsReadOnly(Fullset))
                'Unregister Translators
                _translatorService.RemoveEntityTranslator(detailProductTranslator)
                _translatorService.RemoveEntityTranslator(detailProductROTranslator)
                _translatorService.RemoveEntityTranslator(upcRebateRateROTranslator)
                _translatorService.RemoveEntityTranslator(detailProductPeerGroupReadOnlyTranslator)
                ' As in the event handler, the FoodRule cache entry is set to False while the list
                ' goes to the root work item.
                If (cacheManager.Contains("DetailProduct")) Then cacheManager.Remove("DetailProduct")
                cacheManager.Add("DetailProduct", False)
                'Workaround to remove the default values and then add new cache config object to the root wi items
                If _workItem.RootWorkItem.Items.Contains("DetailProduct") Then
                    _workItem.RootWorkItem.Items.Remove(_workItem.RootWorkItem.Items("DetailProduct"))
                End If
                ' The same remove-then-add sequence as in the event handler replaces the list
                ' published under "DetailProduct".
                _workItem.RootWorkItem.Items.Add(detailProductDataEntity.cDetailProductReadOnlyList, "DetailProduct")
            End SyncLock

        End Sub

#End Region

#Region "Zip Codes and Codes"
        ''' <summary>
        ''' Only the version check and the flush happen here; no zip-code data is loaded. The flag
        ''' is returned so that the caller knows whether the cache was cleared.
        ''' </summary>
        Private Function ClearZipCodes(ByVal configList As ClientList(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionChanged = CheckIfVersionChanged(configList, versions, "ZipCode")

            If versionChanged Then 'Only load the data if the versions are different 
                FlushCache("ZipCode")
            End If
            Return versionChanged
        End Function

        ''' <summary>
        ''' Same as ClearZipCodes for the other caches whose data this module does not load: when
        ''' the key's version changed, the cache of that name is flushed. Returns the check.
        ''' </summary>
        Private Function ClearCache(ByVal configList As ConcurrentBag(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short), ByVal cacheKey As String) As Boolean
            Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, cacheKey)
            If versionChanged Then
                FlushCache(cacheKey)
            End If
            Return versionChanged
        End Function

        ''' <summary>
        ''' Removes every item from the named cache, retrying like the loaders: at most seven
        ''' attempts, with two-second pauses on isolated-storage or IO failures. A Nothing manager
        ''' is skipped and the loop ends as a success.
        ''' </summary>
        Private Sub FlushCache(ByVal cacheKey As String)
            ' The interned key is the same object as the literal that other code locks on.
            SyncLock String.Intern(cacheKey)
                Dim errorCount As Byte = 0
                Dim goAhead As Boolean = True
                While goAhead
                    Try
                        ' Getting the manager is inside the retry, so a failure there is retried
                        ' in the same way as a failing Flush.
                        Dim cacheManager As ApplicationBlocks.Caching.CacheManager = ApplicationBlocks.Caching.CacheFactory.GetCacheManager(cacheKey)
                        If (Not cacheManager Is Nothing) Then
                            cacheManager.Flush() 'flush the current cache
                        End If
                        goAhead = False
                    Catch ex As System.IO.IsolatedStorage.IsolatedStorageException
                        If errorCount > 5 Then
                            Throw
                        Else
                            errorCount += 1
                            Thread.Sleep(2000)
                        End If
                    Catch ex As System.IO.IOException
                        If errorCount > 5 Then
                            Throw
                        Else
                            errorCount += 1
                            Thread.Sleep(2000)
                        End If
                    Catch ex As Exception
                        Throw
                    End Try
                End While
            End SyncLock
        End Sub

        ''' <summary>
        ''' Loads code types only when versionChanged is True; otherwise it returns without locking
        ''' or calling the proxy. The proxy call and translation run once, before the retry loop, so
        ''' a retry only repeats the cache write.
        ''' </summary>
        Private Sub GetCodes(ByVal versionChanged As Boolean)
            If versionChanged Then 'Only load the data if the versions are different 
                'Use class level locking to avoid multiple threads to load collection
                SyncLock "Code"
                    InstantiateSystemAdminProxyService()
                    'Translate the Codes Business Entities
                    Dim listManagementTranslator As New EntityTranslators.ListManagementDatasetTranslator
                    Dim codeTypeTranslator As New EntityTranslators.CodeTypeTranslator
                    Dim codeTranslator As New EntityTranslators.CodeTranslator
                    Dim codeForeignLanguageTranslator As New EntityTranslators.CodeForeignLanguageTranslator

                    'Register Translators
                    _translatorService.RegisterEntityTranslator(listManagementTranslator)
                    _translatorService.RegisterEntityTranslator(codeTypeTranslator)
                    _translatorService.RegisterEntityTranslator(codeTranslator)
                    _translatorService.RegisterEntityTranslator(codeForeignLanguageTranslator)

                    'Get Codes from the proxy service
                    Dim listMngntDatasetEntity As CodeController.Interface.BusinessEntities.cListManagementDatasetEntity = _translatorService.Translate(Of CodeController.Interface.BusinessEntities.cListManagementDatasetEntity)(_systemAdminProxyService.GetListManagement())

                    'Unregister Translators
                    _translatorService.RemoveEntityTranslator(listManagementTranslator)
                    _translatorService.RemoveEntityTranslator(codeTypeTranslator)
                    _translatorService.RemoveEntityTranslator(codeTranslator)
                    _translatorService.RemoveEntityTranslator(codeForeignLanguageTranslator)

                    ' Same limit as elsewhere: the seventh storage or IO failure is rethrown.
                    Dim errorCount As Byte = 0
                    Dim goAhead As Boolean = True
                    While goAhead
                        Try
                            Dim cacheManager As ApplicationBlocks.Caching.CacheManager = ApplicationBlocks.Caching.CacheFactory.GetCacheManager("Code")
                            ' Flush clears the whole "Code" cache, not only the Data entry, so
                            ' Data is no longer present when Add runs.
                            If cacheManager.Contains("Data") Then cacheManager.Flush() 'flush the current cache
                            ' Only the code type list from the translated dataset is stored.
                            cacheManager.Add("Data", listMngntDatasetEntity.cCodeTypeList)
                            goAhead = False
                        Catch ex As System.IO.IsolatedStorage.IsolatedStorageException
                            If errorCount > 5 Then
                                Throw
                            Else
                                errorCount += 1
                                Thread.Sleep(2000)
                            End If
                        Catch ex As System.IO.IOException
                            If errorCount > 5 Then
                                Throw
                            Else
                                errorCount += 1
                                Thread.Sleep(2000)
                            End If
                        Catch ex As Exception
                            Throw
                        End Try
                    End While
                End SyncLock
            End If
        End Sub
        ''' <summary>
        ''' The ClientList and ConcurrentBag overloads behave the same: they check the "Code"
        ''' version, load when it changed and return the flag.
        ''' </summary>
        Private Function GetCodes(ByVal configList As ClientList(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionChanged = CheckIfVersionChanged(configList, versions, "Code")
            GetCodes(versionChanged)
            Return versionChanged
        End Function

        Private Function GetCodes(ByVal configList As ConcurrentBag(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionChanged = CheckIfVersionChanged(configList, versions, "Code")
            GetCodes(versionChanged)
            Return versionChanged
        End Function
#End Region

#Region " EBT Message Types"
        ''' <summary>
        ''' The one-argument form passes suppressRelogin as False; its Try only rethrows.
        ''' </summary>
        Private Sub GetEBTMessageTypes(ByVal versionChanged As Boolean)
            Try
                GetEBTMessageTypes(versionChanged, False)
            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Unlike the other loaders, this one takes no SyncLock, and its retry limit is lower. Once
        ''' errorCount exceeds 3 the next failure is rethrown, so failures one to four sleep two
        ''' seconds each and the fifth is thrown, giving at most five attempts.
        ''' </summary>
        Private Sub GetEBTMessageTypes(ByVal versionChanged As Boolean, ByVal suppressRelogin As Boolean)
            If versionChanged Then 'Only load the data if the versions are different 

                InstantiateSystemAdminCSProxyService()

                Dim ebtMessageTypeDataEntity As EBTMessageTypeController.Interface.BusinessEntities.cEBTMessageTypeReadOnlyDatasetEntity
                Dim ebtMessageTypeTranslator As New EntityTranslators.EBTMessageTypeReadOnlyDatasetTranslator
                Dim ebtMessageTypeCodeTranslator As New EntityTranslators.EBTMessageTypeCodeTranslator
                'Register Translators
                _translatorService.RegisterEntityTranslator(ebtMessageTypeTranslator)
                _translatorService.RegisterEntityTranslator(ebtMessageTypeCodeTranslator)
                ' suppressRelogin is passed unchanged to GetEBTMessageTypesReadOnly, and both
                ' translators stay registered only around this call.
                ebtMessageTypeDataEntity = _translatorService.Translate(Of EBTMessageTypeController.Interface.BusinessEntities.cEBTMessageTypeReadOnlyDatasetEntity)(_systemAdminProxyService.GetEBTMessageTypesReadOnly(suppressRelogin))
                'Unregister Translators
                _translatorService.RemoveEntityTranslator(ebtMessageTypeTranslator)
                _translatorService.RemoveEntityTranslator(ebtMessageTypeCodeTranslator)

                Dim errorCount As Byte = 0
                Dim goAhead As Boolean = True
                While goAhead
                    Try
                        Dim cacheManager As ApplicationBlocks.Caching.CacheManager = ApplicationBlocks.Caching.CacheFactory.GetCacheManager("EBTMessage")
                        ' When Data exists, the whole "EBTMessage" cache is flushed before the new
                        ' list is added.
                        If (cacheManager.Contains("Data")) Then
                            cacheManager.Flush() 'flush the current cache
                        End If
                        ' Only the EBT message type code list is stored under Data.
                        cacheManager.Add("Data", ebtMessageTypeDataEntity.cEBTMessageTypeCodeList)
                        goAhead = False
                    Catch ex As System.IO.IsolatedStorage.IsolatedStorageException
                        If errorCount > 3 Then
                            Throw
                        Else
                            errorCount += 1
                            Thread.Sleep(2000)
                        End If
                    Catch ex As System.IO.IOException
                        If errorCount > 3 Then
                            Throw
                        Else
                            errorCount += 1
                            Thread.Sleep(2000)
                        End If
                    Catch ex As Exception
                        Throw
                    End Try
                End While
            End If
        End Sub

        ''' <summary>
        ''' Goes through the one-argument form, so the proxy call receives suppressRelogin False.
        ''' </summary>
        Private Function GetEBTMessageTypes(ByVal configList As ClientList(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionChanged = CheckIfVersionChanged(configList, versions, "EBTMessage")

            GetEBTMessageTypes(versionChanged)
            Return versionChanged
        End Function

        Private Function GetEBTMessageTypes(ByVal configList As ConcurrentBag(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionChanged = CheckIfVersionChanged(configList, versions, "EBTMessage")

            ' This overload passes suppressRelogin True, unlike the ClientList overload above.
            GetEBTMessageTypes(versionChanged, True)
            Return versionChanged
        End Function
#End Region

#Region "Processing Standards"
        ''' <summary>
        ''' Follows the same pattern as GetCodes under the "PrStandard" lock and cache. It adds a
        ''' recovery step for when the cache manager cannot be obtained.
        ''' </summary>
        Private Sub GetProcessingStandards(ByVal versionChanged As Boolean)
            If versionChanged Then 'Only load the data if the versions are different 
                'Use class level locking to avoid multiple threads to load collection
                SyncLock "PrStandard"
                    InstantiateSystemAdminSchedulerProxyService()
                    'Translate the Processing Standards Business Entities
                    Dim processingStandardsDatasetTranslator As New EntityTranslators.ProcessingStandardsDataSetTranslator
                    Dim processingStandardCategoryTranslator As New EntityTranslators.ProcessingStandardCategoryTranslator
                    Dim processingStandardTranslator As New EntityTranslators.ProcessingStandardTranslator
                    'Register Translators
                    _translatorService.RegisterEntityTranslator(processingStandardsDatasetTranslator)
                    _translatorService.RegisterEntityTranslator(processingStandardCategoryTranslator)
                    _translatorService.RegisterEntityTranslator(processingStandardTranslator)
                    'Get processing Standards from the proxy service
                    Dim processingStandardDatasetEntity As ProcessingStandardsController.Interface.BusinessEntities.cProcessingStandardsDataSetEntity = _translatorService.Translate(Of _
                     ProcessingStandardsController.Interface.BusinessEntities.cProcessingStandardsDataSetEntity)(_systemAdminSchedulerProxyService.GetProcessingStandards())
                    'Unregister Translators
                    _translatorService.RemoveEntityTranslator(processingStandardsDatasetTranslator)
                    _translatorService.RemoveEntityTranslator(processingStandardCategoryTranslator)
                    _translatorService.RemoveEntityTranslator(processingStandardTranslator)


                    Dim errorCount As Byte = 0
                    Dim goAhead As Boolean = True

                    While goAhead
                        Try
                            Dim cacheManager As ApplicationBlocks.Caching.CacheManager
                            ' If GetCacheManager throws anything, the isolated-storage backing
                            ' store named PrStandard is flushed and the manager is requested once
                            ' more. If that second request throws an IsolatedStorageException or
                            ' IOException, the outer handlers count it as a retry; any other
                            ' exception propagates.
                            Try
                                cacheManager = ApplicationBlocks.Caching.CacheFactory.GetCacheManager("PrStandard")
                            Catch ex As Exception
                                'some times the cache is getting corrupted due to abnormal teminations of app
                                'when the app is terminated abnormally there is no chance that property cacheManager
                                'to be disposed. First clear everthing from the cache setting and getting the cache object.
                                Dim prstandardCodes_IsolatedStorage = New ApplicationBlocks.Caching.IsolatedStorageBackingStore("PrStandard")
                                prstandardCodes_IsolatedStorage.Flush()
                                cacheManager = ApplicationBlocks.Caching.CacheFactory.GetCacheManager("PrStandard")
                            End Try
                            ' As in the other loaders, the whole cache is flushed when Data
                            ' exists, and only cProcessingStandardList is stored.
                            If (cacheManager.Contains("Data")) Then cacheManager.Flush() 'flush the current cache
                            cacheManager.Add("Data", processingStandardDatasetEntity.cProcessingStandardList)
                            goAhead = False
                        Catch ex As System.IO.IsolatedStorage.IsolatedStorageException
                            If errorCount > 5 Then
                                Throw
                            Else
                                errorCount += 1
                                Thread.Sleep(2000)
                            End If
                        Catch ex As System.IO.IOException
                            If errorCount > 5 Then
                                Throw
                            Else
                                errorCount += 1
                                Thread.Sleep(2000)
                            End If
                        Catch ex As Exception
                            Throw
                        End Try
                    End While
                End SyncLock
            End If
        End Sub
        ''' <summary>
        ''' Only a ClientList overload exists here; the key checked is "PrStandard".
        ''' </summary>
        Private Function GetProcessingStandards(ByVal configList As ClientList(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionChanged = CheckIfVersionChanged(configList, versions, "PrStandard")
            GetProcessingStandards(versionChanged)
            Return versionChanged
        End Function

#End Region

#Region "Errors"
        ''' <summary>
        ''' Follows the same pattern as GetCodes, using the "Errors" lock, the GetErrorMessages
        ''' proxy call and the "Errors" cache.
        ''' </summary>
        Private Sub GetErrors(ByVal versionChanged As Boolean)
            If versionChanged Then 'Only load the data if the versions are different 
                'Use class level locking to avoid multiple threads to load collection
                SyncLock "Errors"
                    InstantiateSystemAdminProxyService()
                    'Translate the Errors Business Entities
                    Dim errorMessagesDatasetTranslator As New EntityTranslators.ErrorMessagesDatasetTranslator
                    Dim errorMessageTranslator As New EntityTranslators.ErrorMessageTranslator
                    'Register Translators
                    _translatorService.RegisterEntityTranslator(errorMessagesDatasetTranslator)
                    _translatorService.RegisterEntityTranslator(errorMessageTranslator)
                    'Get Errors from the proxy service
                    Dim errorDatasetEntity As ErrorMessageController.Interface.BusinessEntities.cErrorMessagesDatasetEntity = _translatorService.Translate(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessagesDatasetEntity)( _
                           _systemAdminProxyService.GetErrorMessages())
                    'Unregister Translators
                    _translatorService.RemoveEntityTranslator(errorMessagesDatasetTranslator)
                    _translatorService.RemoveEntityTranslator(errorMessageTranslator)


                    ' At most seven attempts, with about twelve seconds of pauses, before a
                    ' storage or IO failure is rethrown.
                    Dim errorCount As Byte = 0
                    Dim goAhead As Boolean = True
                    While goAhead
                        Try
                            Dim cacheManager As ApplicationBlocks.Caching.CacheManager = ApplicationBlocks.Caching.CacheFactory.GetCacheManager("Errors")
                            ' Flush empties the whole "Errors" cache, and only cErrorMessageList
                            ' is stored afterwards.
                            If (cacheManager.Contains("Data")) Then cacheManager.Flush() 'flush the current cache
                            cacheManager.Add("Data", errorDatasetEntity.cErrorMessageList)
                            goAhead = False
                        Catch ex As System.IO.IsolatedStorage.IsolatedStorageException
                            If errorCount > 5 Then
                                Throw
                            Else
                                errorCount += 1
                                Thread.Sleep(2000)
                            End If
                        Catch ex As System.IO.IOException
                            If errorCount > 5 Then
                                Throw
                            Else
                                errorCount += 1
                                Thread.Sleep(2000)
                            End If
                        Catch ex As Exception
                            Throw
                        End Try
                    End While
                End SyncLock
            End If
        End Sub
        ''' <summary>
        ''' Both overloads check the "Errors" key and pass the result unchanged to the loader.
        ''' </summary>
        Private Function GetErrors(ByVal configList As ClientList(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionChanged = CheckIfVersionChanged(configList, versions, "Errors")

            GetErrors(versionChanged)
            Return versionChanged
        End Function

        ''' <summary>
        ''' The ConcurrentBag form differs from the ClientList form only in the list type handed to
        ''' CheckIfVersionChanged.
        ''' </summary>
        Private Function GetErrors(ByVal configList As ConcurrentBag(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionChanged = CheckIfVersionChanged(configList, versions, "Errors")
            GetErrors(versionChanged)
            Return versionChanged
        End Function
#End Region

#End Region

    End Class
End Namespace
