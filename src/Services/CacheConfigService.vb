' Keeps local caches in step with server-side cache configuration records by comparing version
' numbers. Each cache key has a cCacheConfig on the server, carrying a version number and a
' CheckOnStart flag. The client keeps a dictionary of Int16 values whose low byte holds the last
' seen version; for CheckOnStart keys the high byte holds Me._connected, and for other keys
' NumericConstants.FiveTwelve is added instead. CheckIfVersionChanged compares and rewrites these
' entries, and the GetSurveys overloads use its answer to decide whether to refetch surveys
' through the clinic proxy into the "Survey" cache manager, while UpdateCacheVersion bumps one
' key's server version and mirrors it locally. Every proxy call is bracketed by registering entity
' translators on the shared translator service and removing them afterwards.
Imports System.Collections.Concurrent
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports TALMEBEX.ApplicationBlocks.Caching
Imports TALMEBEX.CacheConfigController.Interface
Imports TALMEBEX.CacheConfigController.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library
Imports TALMEBEX.CacheConfigController.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities
Imports TALMEBEX.NutritionController.Interface.BusinessEntities
Imports TALMEBEX.UserController.Interface.BusinessEntities

Namespace Services
    Partial Public Class CacheConfigService
        Implements ICacheConfigService, IDisposable

#Region " Member Variables "
        Private _workItem As WorkItem
        Private _loginService As TALMEBEX.LoginController.Interface.Services.ILoginService
        ''' <summary>
        ''' Filled by InstantiateSystemAdminProxyService, which the shown methods call right before
        ''' every use of this field.
        ''' </summary>
        Private _systemAdminProxyService As SystemAdminProxyService.ISystemAdminProxyService
        Private _translatorService As IEntityTranslatorService
        Private _systemAdminCSProxyService As SystemAdminCSProxyService.ISystemAdminClinicService
        Private _systemAdminVMProxyService As SystemAdminVMProxyService.ISystemAdminVMProxyService
        Private _systemAdminOperationProxyService As SystemAdminOPProxyService.ISystemAdminOPProxyService
        Private _foodManagementProxyService As FoodManagementProxyService.IFoodManagementProxyService
        Private _systemAdminSchedulerProxyService As SystemAdminSchedulerProxyService.ISystemAdminSchedulerProxyService
        Private _asyncCallsList As New ConcurrentDictionary(Of Int16, Boolean)

        Private _entityErrorMessage As cErrorMessagesDatasetEntity
        Private _entityCode As cListManagementDatasetEntity
        Private _entityLa As cLocalAgenciesEntity
        Private _entityNutrition As cNutritionEducationTopicsDatasetEntity
        Private _entityUser As cUserDatasetEntity
        ''' <summary>
        ''' Stored in the high byte of each CheckOnStart version entry; CheckIfVersionChanged treats
        ''' an entry whose high byte differs from this value as changed even when the version number
        ''' matches.
        ''' </summary>
        Private _connected As Int16 = 2
#End Region

#Region " Properties "
        ''' <summary>
        ''' Injected by the Composite UI container when the service is built; SaveCacheConfigs reads
        ''' the "SessionID" item from this work item.
        ''' </summary>
        <ServiceDependency()> _
        Public WriteOnly Property RootWorkItem() As WorkItem
            Set(ByVal value As WorkItem)
                _workItem = Value
            End Set
        End Property

        ''' <summary>
        ''' Shared translator registry: each method registers its own translators only around one
        ''' translation or proxy call and removes them afterwards, so no translator outlives the
        ''' call it was built for.
        ''' </summary>
        <ServiceDependency()> _
        Public WriteOnly Property TranslatorService() As IEntityTranslatorService
            Set(ByVal value As IEntityTranslatorService)
                _translatorService = value
            End Set
        End Property

        <ServiceDependency()> _
        Public WriteOnly Property LoginService() As TALMEBEX.LoginController.Interface.Services.ILoginService
            Set(ByVal value As TALMEBEX.LoginController.Interface.Services.ILoginService)
                _loginService = value
            End Set
        End Property

#End Region


#Region " Events "
        ''' <summary>
        ''' Published through the event broker with global scope, so subscribers in any work item
        ''' receive it; the argument carries an Int16 value.
        ''' </summary>
        <EventPublication("NotifyDetailProduct", PublicationScope.Global)> _
        Public Event NotifyDetailProductAvailable As EventHandler(Of EventArgs(Of Int16)) Implements ICacheConfigService.NotifyDetailProductAvailable

        ''' <summary>
        ''' The event broker runs this handler on the user interface thread, so GetDetailProducts is
        ''' called there, not on the publisher's thread.
        ''' </summary>
        <EventSubscription("DetailProductRequested", Thread:=ThreadOption.UserInterface)> _
        Public Sub OnDetailProductRequested(ByVal sender As Object, ByVal e As System.EventArgs)
            Me.GetDetailProducts(True, 2, False)
        End Sub

        ''' <summary>
        ''' Also marshalled to the user interface thread; GetBFPCs is always called with True here.
        ''' </summary>
        <EventSubscription("BFPCRequested", Thread:=ThreadOption.UserInterface)> _
        Public Sub OnBFPCRequested(ByVal sender As Object, ByVal e As System.EventArgs)
            Me.GetBFPCs(True)
        End Sub

        ''' <summary>
        ''' Also marshalled to the user interface thread; GetTimeStudy is always called with True
        ''' here.
        ''' </summary>
        <EventSubscription("TimeStudyCacheRequested", Thread:=ThreadOption.UserInterface)> _
        Public Sub OnTimeStudyCacheRequested(ByVal sender As Object, ByVal e As System.EventArgs)
            Me.GetTimeStudy(True)
        End Sub

#End Region


#Region " Methods "
        ''' <summary>
        ''' Increments the server version of one cache key, saves it, then writes the same version
        ''' into the local dictionary, so the next CheckIfVersionChanged call for this key does not
        ''' report a change caused by this client's own save.
        ''' </summary>
        Private Sub UpdateCacheVersion(ByVal cacheKey As String)
            Dim cacheConfigList = Me.GetCacheConfigs()

            Dim searchConfigHash As Hashtable = New Hashtable
            searchConfigHash.Add("CacheKey", cacheKey)
            Dim cacheConfig As cCacheConfig = cacheConfigList.FindFirstInTheList(searchConfigHash)
            ' Keeps the version inside the low byte: 254 becomes 255, but 255 is reset to 0 and
            ' then incremented to 1, so after this step the version is always between 1 and 255.
            If (cacheConfig.CCVersionNr = 255) Then
                cacheConfig.CCVersionNr = 0
            End If
            cacheConfig.CCVersionNr += 1
            ' The value is at most 255 at this point, so the conversion cannot overflow.
            Dim versionNr As Int16 = Convert.ToInt16(cacheConfig.CCVersionNr)
            ' Only this one configuration record is sent to the server, not the whole list read
            ' above.
            Dim cacheConfigDataset As New cCacheConfigDatasetEntity()
            cacheConfigDataset.cCacheConfigList.Add(cacheConfig)
            Me.SaveCacheConfigs(cacheConfigDataset)
            Dim versions As ConcurrentDictionary(Of String, Int16) = Me.GetCacheVersions()
            If Not versions Is Nothing Then
                ' A key not yet present locally is left out here; CheckIfVersionChanged will add
                ' it later and report it as changed.
                If versions.ContainsKey(cacheKey) Then
                    If cacheConfig.CheckOnStart Then
                        ' Worked example: version 7 with Me._connected equal to 2 gives 7 + (2 <<
                        ' 8) = 7 + 512 = 519, a high byte of 2 and a low byte of 7.
                        versions(cacheKey) = versionNr + (Me._connected << 8)
                    Else
                        versions(cacheKey) = versionNr + NumericConstants.FiveTwelve
                    End If

                End If
                ' The dictionary is written back even when the key was absent and nothing changed
                ' in it.
                Me.UpdateCacheVersions(versions)
            End If

        End Sub

        ''' <summary>
        ''' Looks the key up in a ConcurrentBag with LINQ and returns False, leaving the dictionary
        ''' untouched, when the key has no configuration or versions is Nothing. When it reports a
        ''' change it also rewrites the dictionary entry, so a second call with the same data
        ''' returns False.
        ''' </summary>
        Private Function CheckIfVersionChanged(ByVal configList As ConcurrentBag(Of cCacheConfig), _
                                               ByVal versions As ConcurrentDictionary(Of String, Int16), _
                                               ByVal cacheKey As String) As Boolean
            Dim cacheConfig As cCacheConfig
            Dim result As Boolean = False

            cacheConfig = configList.FirstOrDefault(Function(entity) entity.CacheKey = cacheKey)
            If Not cacheConfig Is Nothing Then
                If versions Is Nothing = False Then
                    Dim versionnr As Int16 = Convert.ToInt16(cacheConfig.CCVersionNr)
                    Dim versionCheck As Boolean = False
                    If versions.ContainsKey(cacheKey) Then
                        Dim ver As Int16 = 0
                        If cacheConfig.CheckOnStart Then
                            ver = versions(cacheKey)
                            ' Shift binds tighter than And in Visual Basic, so this is (ver >> 8)
                            ' And &HFF; for 519 it gives 2, and the next line leaves the version
                            ' 7.
                            Dim checkConnected As Int16 = ver >> 8 And &HFF
                            versionCheck = checkConnected <> Me._connected
                            ver = ver And &HFF
                        Else
                            ' For keys without CheckOnStart only the low byte is compared;
                            ' whatever the high byte holds is ignored.
                            ver = versions(cacheKey) And &HFF
                        End If
                        ' A differing version or, for CheckOnStart keys, a differing high-byte tag
                        ' both count as a change.
                        result = ver <> versionnr OrElse versionCheck
                        If result Then
                            If cacheConfig.CheckOnStart Then
                                versions(cacheKey) = versionnr + (Me._connected << 8)
                            Else
                                versions(cacheKey) = versionnr + NumericConstants.FiveTwelve
                            End If
                        End If
                    Else
                        ' A key missing from the dictionary always counts as changed; TryAdd keeps
                        ' any value another thread inserted meanwhile, yet the result is still
                        ' True.
                        If cacheConfig.CheckOnStart Then
                            versions.TryAdd(cacheKey, versionnr + (Me._connected << 8))
                        Else
                            versions.TryAdd(cacheKey, versionnr + NumericConstants.FiveTwelve)
                        End If
                        result = True
                    End If

                End If

            End If
            Return result
            
        End Function

        ''' <summary>
        ''' Applies the same rules as the ConcurrentBag overload; only the lookup differs, using
        ''' Hashtable criteria through ClientList.FindFirstInTheList.
        ''' </summary>
        Private Function CheckIfVersionChanged(ByVal configList As ClientList(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Int16), ByVal cacheKey As String) As Boolean
            Dim searchConfigHash As Hashtable
            Dim cacheConfig As cCacheConfig
            Dim result As Boolean = False

            searchConfigHash = New Hashtable
            searchConfigHash.Add("CacheKey", cacheKey)
            cacheConfig = configList.FindFirstInTheList(searchConfigHash)
            If cacheConfig Is Nothing = False Then
                If versions Is Nothing = False Then
                    Dim versionnr As Int16 = Convert.ToInt16(cacheConfig.CCVersionNr)
                    Dim versionCheck As Boolean = False
                    If versions.ContainsKey(cacheKey) Then
                        Dim ver As Int16 = 0
                        If cacheConfig.CheckOnStart Then
                            ver = versions(cacheKey)
                            Dim checkConnected As Int16 = ver >> 8 And &HFF
                            versionCheck = checkConnected <> Me._connected
                            ver = ver And &HFF
                        Else
                            ver = versions(cacheKey) And &HFF
                        End If
                        result = ver <> versionnr OrElse versionCheck
                        If result Then
                            If cacheConfig.CheckOnStart Then
                                versions(cacheKey) = versionnr + (Me._connected << 8)
                            Else
                                versions(cacheKey) = versionnr + NumericConstants.FiveTwelve
                            End If
                        End If
                    Else
                        If cacheConfig.CheckOnStart Then
                            versions.TryAdd(cacheKey, versionnr + (Me._connected << 8))
                        Else
                            versions.TryAdd(cacheKey, versionnr + NumericConstants.FiveTwelve)
                        End If
                        result = True
                    End If

                End If

            End If
            Return result
        End Function

#Region "CacheConfig"
        ''' <summary>
        ''' Translates the client dataset into the service's business entity, saves it through the
        ''' system admin proxy, and translates the server's reply back.
        ''' </summary>
        Private Function SaveCacheConfigs(ByVal entity As cCacheConfigDatasetEntity) As ClientList(Of cCacheConfig)
            ' Stays the default Guid when the work item holds no "SessionID" item.
            Dim sessionID As Guid = New Guid

            If Me._workItem.Items.Contains("SessionID") Then
                sessionID = Me._workItem.Items.Get("SessionID")
            End If

            ' The session ID is handed only to the dataset translator here; GetCacheConfigs builds
            ' its translator without one.
            Dim translator As New EntityTranslators.CacheConfigDatasetTranslator(sessionID)
            Dim listTranslator As New EntityTranslators.CacheConfigTranslator

            Me._translatorService.RegisterEntityTranslator(translator)
            Me._translatorService.RegisterEntityTranslator(listTranslator)


            Dim businessEntity As TALMEBEX.Services.SystemAdministration.BusinessObjects.CacheConfigDatasetEntity
            Try
                businessEntity = Me._translatorService.Translate(Of TALMEBEX.Services.SystemAdministration.BusinessObjects.CacheConfigDatasetEntity)(entity)

                Me.InstantiateSystemAdminProxyService()

                businessEntity = Me._systemAdminProxyService.SaveCacheConfig(businessEntity)

                entity = Me._translatorService.Translate(Of cCacheConfigDatasetEntity)(businessEntity)
            Finally
                ' Removal sits in Finally so that a failed translation or proxy call still
                ' unregisters both translators.
                Me._translatorService.RemoveEntityTranslator(translator)
                Me._translatorService.RemoveEntityTranslator(listTranslator)
            End Try

            ' Returns the list from the server's translated reply, not the list that was passed
            ' in.
            Return entity.cCacheConfigList

        End Function

        ''' <summary>
        ''' Fetches all cache configuration records from the system admin proxy and translates them
        ''' into the client list used by both version checks.
        ''' </summary>
        Public Function GetCacheConfigs() As ClientList(Of cCacheConfig) Implements ICacheConfigService.GetCacheConfigs
            Dim translator As New EntityTranslators.CacheConfigDatasetTranslator
            Dim listTranslator As New EntityTranslators.CacheConfigTranslator

            Dim businessEntityList As cCacheConfigDatasetEntity

            Me._translatorService.RegisterEntityTranslator(translator)
            Me._translatorService.RegisterEntityTranslator(listTranslator)

            Me.InstantiateSystemAdminProxyService()

            businessEntityList = Me._translatorService.Translate(Of cCacheConfigDatasetEntity)(Me._systemAdminProxyService.GetCacheConfigs)

            Me._translatorService.RemoveEntityTranslator(translator)
            Me._translatorService.RemoveEntityTranslator(listTranslator)

            Return businessEntityList.cCacheConfigList

        End Function
#End Region


#Region "Surveys"
        ''' <summary>
        ''' Calls the two-argument overload without suppressing relogin; the bare Throw rethrows any
        ''' exception with its original stack trace.
        ''' </summary>
        Private Sub GetSurveys(ByVal versionChanged As Boolean)
            Try
                Me.GetSurveys(versionChanged, False)
            Catch ex As Exception

                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Does nothing when versionChanged is False, so surveys are fetched and cached only after
        ''' a version check reports a change.
        ''' </summary>
        Private Sub GetSurveys(ByVal versionChanged As Boolean, ByVal suppressRelogin As Boolean)
            If versionChanged = True Then
                Me.InstantiateSystemAdminCSProxyService()

                Dim surveys As TALMEBEX.SurveyController.Interface.BusinessEntities.cSurveyReadonlyDatasetEntity

                Dim translator As New EntityTranslators.SurveyReadonlyDatasetTranslator
                Dim listTranslator As New EntityTranslators.SurveyReadonlyTranslator
                Dim questionTranslator As New EntityTranslators.QuestionReadonlyTranslator
                Dim answerTranslator As New EntityTranslators.AnswerReadonlyTranslator

                Me._translatorService.RegisterEntityTranslator(translator)
                Me._translatorService.RegisterEntityTranslator(listTranslator)
                Me._translatorService.RegisterEntityTranslator(questionTranslator)
                Me._translatorService.RegisterEntityTranslator(answerTranslator)

                Try
                    ' The four translators cover the dataset, the survey list, questions and
                    ' answers, and all must be registered before this Translate call.
                    surveys = Me._translatorService.Translate(Of TALMEBEX.SurveyController.Interface.BusinessEntities.cSurveyReadonlyDatasetEntity)(Me._systemAdminCSProxyService.GetSurveys(suppressRelogin))
                Finally
                    Me._translatorService.RemoveEntityTranslator(translator)
                    Me._translatorService.RemoveEntityTranslator(listTranslator)
                    Me._translatorService.RemoveEntityTranslator(questionTranslator)
                    Me._translatorService.RemoveEntityTranslator(answerTranslator)
                End Try

                ' Retry trace: each isolated-storage or IO failure while sleepCount is 0 through 5
                ' adds one and waits 2 seconds, so the seventh failed attempt rethrows after 6
                ' waits, 12 seconds in all.
                Dim sleepCount As Byte = 0
                Dim redo As Boolean = True

                While redo
                    Try
                        Dim mgr As CacheManager = CacheFactory.GetCacheManager("Survey")

                        If mgr.Contains("Data") Then
                            ' Flush removes every item held by the "Survey" cache manager, not
                            ' only "Data", before the fresh list is added.
                            mgr.Flush()
                        End If

                        mgr.Add("Data", surveys.cSurveyReadonlyList)

                        redo = False
                    Catch ex As IO.IsolatedStorage.IsolatedStorageException
                        If sleepCount > 5 Then
                            Throw
                        Else
                            sleepCount += 1
                            Threading.Thread.Sleep(2000)
                        End If
                    Catch ex As IO.IOException
                        If sleepCount > 5 Then
                            Throw
                        Else
                            sleepCount += 1
                            Threading.Thread.Sleep(2000)
                        End If
                    Catch ex As Exception
                        ' Any other exception leaves the loop at once without a retry.
                        Throw
                    End Try
                End While

            End If
        End Sub

        ''' <summary>
        ''' Checks the "Survey" key and refreshes the survey cache on a change without suppressing
        ''' relogin; returns the version check result.
        ''' </summary>
        Private Function GetSurveys(ByVal configList As ClientList(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Int16)) As Boolean
            Dim versionChanged As Boolean = Me.CheckIfVersionChanged(configList, versions, "Survey")
            Me.GetSurveys(versionChanged)
            Return versionChanged
        End Function

        ''' <summary>
        ''' Same as the ClientList overload, but passes True so the survey fetch suppresses relogin.
        ''' </summary>
        Private Function GetSurveys(ByVal configList As ConcurrentBag(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Int16)) As Boolean
            Dim versionChanged As Boolean = Me.CheckIfVersionChanged(configList, versions, "Survey")
            Me.GetSurveys(versionChanged, True)
            Return versionChanged
        End Function

#End Region

#Region "FoodRules"
        ''' <summary>
        ''' Passes False as the second argument, the same way GetSurveys(Boolean) does; exceptions
        ''' propagate unchanged through the bare Throw.
        ''' </summary>
        Private Sub GetFoodRules(ByVal versionChanged As Boolean)
            Try
                Me.GetFoodRules(versionChanged, False)
            Catch ex As Exception

                Throw
            End Try
        End Sub

#End Region


#End Region

#Region " IDisposable Support "
        Private disposedValue As Boolean = False        ' To detect redundant calls

#End Region

    End Class

End Namespace
