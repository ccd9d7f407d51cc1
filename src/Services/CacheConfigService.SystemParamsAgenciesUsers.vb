' Refreshes locally cached reference data from the system admin proxy services when a version
' check reports a change: system parameters and password rules, local agencies, users, UI output
' images and program participation types. Each kind has a worker that takes a versionChanged flag,
' plus wrapper functions that call CheckIfVersionChanged with a config list and a versions
' dictionary, pass the result to the worker and return it to the caller. A worker creates the
' proxy, registers entity translators on the shared _translatorService, translates the server
' response and then removes those translators. It then stores the result under the key "Data" in a
' named cache manager, inside a loop that retries storage failures. The system parameter, agency
' and user workers hold a SyncLock on a string for the whole refresh, and an agency refresh is
' followed by UpdateMyClinics, which rewrites the cached login dataset of the current user.
#Region " Imports "

Imports System.Collections.Concurrent
Imports System.IO
Imports System.IO.IsolatedStorage
Imports System.Threading
Imports TALMEBEX.ApplicationBlocks.Caching
Imports TALMEBEX.CacheConfigController.EntityTranslators
Imports TALMEBEX.CacheConfigController.Interface.BusinessEntities
Imports TALMEBEX.CacheConfigController.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities
Imports TALMEBEX.LAClinicCountiesController.Interface.Services
Imports TALMEBEX.LoginController.Interface.BusinessEntities
Imports TALMEBEX.ProgramParticipationController.Interface.BusinessEntities
Imports TALMEBEX.SignaturePadPromptController.Interface.BusinessEntities
Imports TALMEBEX.SystemAdminCSProxyService
Imports TALMEBEX.SystemAdminProxyService
Imports TALMEBEX.SystemParameterController.Interface.BusinessEntities
Imports TALMEBEX.UIOutputImageController.Interface.BusinessEntities
Imports TALMEBEX.UserController.Interface.BusinessEntities
Imports Microsoft.Practices.CompositeUI

#End Region

Namespace Services

    ''' <summary>
    ''' Cache Configuration Service class implementing ICacheConfigService
    ''' </summary>
    ''' <remarks></remarks>
    Partial Public Class CacheConfigService

#Region "Private Member Variables"

        ' Service client to the System Admin proxy service

#End Region

#Region "Get cache data Methods"

        ''' <summary>
        ''' This method retrieves system parameters based on version sent to
        ''' it for each configuration number
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub GetSystemParams(ByVal versionChanged As Boolean)

            'Versions are obtained from cache
            'One by one, get the config name, and the version number from the cache
            'Check with server to see if the version has changed
            'If the version has changed, then get the data and put it in the cache

            If versionChanged Then
                ' The lock covers the fetch, the translation and both cache writes, so only one
                ' thread at a time rebuilds the SystemParam and PasswordParams caches, and the two
                ' caches are refreshed together.
                SyncLock ("SystemParam")
                    'Instantiate proxy
                    Me.InstantiateSystemAdminProxyService()

                    'Translate the data
                    Dim lSystemParameterTranslator As New SystemParametersTranslator
                    ' The translators are registered just before Translate, which needs them to
                    ' map the proxy result into cSystemParametersEntity and its items. They are
                    ' removed right after, so they do not stay registered on the shared translator
                    ' service.
                    Dim lSystemParameterEntityTranslator As New SystemParameterTranslator
                    _translatorService.RegisterEntityTranslator(lSystemParameterTranslator)
                    _translatorService.RegisterEntityTranslator(lSystemParameterEntityTranslator)
                    ' The server is called and the result translated once, before the retry loop,
                    ' so later retries repeat only the cache write and not the network call.
                    Dim lSystemParametersEntity =
                        _translatorService.Translate(Of cSystemParametersEntity)(_systemAdminProxyService.GetSystemParmeters())
                    _translatorService.RemoveEntityTranslator(lSystemParameterTranslator)
                    _translatorService.RemoveEntityTranslator(lSystemParameterEntityTranslator)

                    ''populate within a loop with retries
                    Dim retryCount As Byte = 0
                    ' retryCount and retry drive the loop below: a successful Add clears retry,
                    ' storage and IO failures bump the count and wait, and anything else ends the
                    ' loop by rethrowing.
                    Dim retry As Boolean = True

                    While retry
                        Try
                            'Set item in cache
                            Dim lCacheManager = CacheFactory.GetCacheManager("SystemParam")

                            ' Any existing Data entry is flushed first so that the following Add
                            ' stores the freshly fetched list in its place.
                            If lCacheManager.Contains("Data") Then
                                lCacheManager.Flush()
                            End If

                            lCacheManager.Add("Data", lSystemParametersEntity.cSystemParameterList)
                            retry = False

                        Catch ex As IsolatedStorageException
                            ' Failing attempts with counts 0 to 5 each add one and sleep 2
                            ' seconds, so the seventh failure, seen with a count of 6, is
                            ' rethrown. That is seven attempts and about 12 seconds of waiting in
                            ' all.
                            If retryCount > 5 Then
                                Throw
                            Else
                                retryCount += 1
                                Thread.Sleep(2000)
                            End If
                        Catch ex1 As IOException
                            ' IOException follows the same rule and shares the same counter, so
                            ' storage and IO failures together are limited to seven attempts.
                            If retryCount > 5 Then
                                Throw
                            Else
                                retryCount += 1
                                Thread.Sleep(2000)
                            End If
                        Catch ex3 As Exception
                            ' Any other exception is rethrown at once without a retry, and leaving
                            ' the SyncLock block releases the lock.
                            Throw
                        End Try
                    End While

                    ' htParams maps password rule names to integers taken from the freshly fetched
                    ' parameter list. It is built only after the SystemParam cache write has
                    ' succeeded and is stored in the PasswordParams cache.
                    Dim htParams As New Dictionary(Of String, Integer)
                    For Each config In lSystemParametersEntity.cSystemParameterList
                        Select Case config.Name
                            ' Each of these six parameters is stored under its own name. If the
                            ' list holds the same name twice, the later entry overwrites the
                            ' earlier one.
                            Case "System.PasswordMinimumNumberofUpperCharacters",
                                 "System.PasswordMinimumNumberofLowerCharacters",
                                 "System.PasswordMinimumNumberofSpecialCharacters",
                                 "System.PasswordMinimumNumberofNumericCharacters",
                                 "System.PasswordNumberofDaysBeforeExpiresDisplayWarning",
                                 "System.PasswordNumberofDaysBeforeExpires"
                                Dim minValue As Integer = 0
                                ' A missing IntegerValue leaves 0. For example, a parameter with
                                ' no value stores 0, and one with IntegerValue 3 stores 3.
                                If config.IntegerValue.HasValue Then minValue = config.IntegerValue
                                If htParams.ContainsKey(config.Name) Then
                                    htParams(config.Name) = minValue
                                Else
                                    htParams.Add(config.Name, minValue)
                                End If
                            ' This single parameter supplies two entries under names that differ
                            ' from its own: the minimum from PairMin and the maximum from PairMax.
                            Case "System.PasswordNumberofCharacters"
                                Dim pairValue As Integer = 0
                                If config.PairMin.HasValue Then
                                    pairValue = Convert.ToInt32(config.PairMin.Value)
                                End If
                                If htParams.ContainsKey("System.PasswordMinimumNumberofCharacters") Then
                                    htParams("System.PasswordMinimumNumberofCharacters") = pairValue
                                Else
                                    htParams.Add("System.PasswordMinimumNumberofCharacters", pairValue)
                                End If

                                ' For example, PairMin 8 and PairMax 20 store 8 and 20, while
                                ' PairMin 8 with no PairMax stores 8 and 0.
                                pairValue = 0
                                If config.PairMax.HasValue Then
                                    pairValue = Convert.ToInt32(config.PairMax.Value)
                                End If
                                If htParams.ContainsKey("System.PasswordMaximumNumberofCharacters") Then
                                    htParams("System.PasswordMaximumNumberofCharacters") = pairValue
                                Else
                                    htParams.Add("System.PasswordMaximumNumberofCharacters", pairValue)
                                End If
                        End Select
                    Next
                    ' The counter and flag are reset so that the PasswordParams write gets its own
                    ' budget of seven attempts, whatever the first loop used.
                    retryCount = 0
                    retry = True
                    While retry
                        Try
                            ' Add the dictionary entry to the cache
                            Dim lpasswordManager As CacheManager = CacheFactory.GetCacheManager("PasswordParams")

                            ' As with SystemParam, an existing Data entry is flushed before the
                            ' dictionary is added.
                            If lpasswordManager.Contains("Data") Then
                                lpasswordManager.Flush()
                            End If

                            lpasswordManager.Add("Data", htParams)
                            retry = False
                        Catch ex As IsolatedStorageException
                            ' This uses the same limit as above: failures with counts 0 to 5 retry
                            ' after 2 seconds, and a failure at count 6 is rethrown.
                            If retryCount > 5 Then
                                Throw
                            Else
                                retryCount += 1
                                Thread.Sleep(2000)
                            End If
                        Catch ex1 As IOException
                            If retryCount > 5 Then
                                Throw
                            Else
                                retryCount += 1
                                Thread.Sleep(2000)
                            End If
                        Catch ex3 As Exception
                            ' Other exceptions end the refresh here. The SystemParam cache has
                            ' already been updated by then, but PasswordParams has not.
                            Throw
                        End Try
                    End While
                End SyncLock
            End If
        End Sub

        ''' <summary>
        ''' Compares the server version for "SystemParam" with the cached one, refreshes only on a
        ''' mismatch and returns the result, so the caller can tell whether a refresh ran.
        ''' </summary>
        Private Function GetSystemParams(ByVal configList As ClientList(Of cCacheConfig), versions As ConcurrentDictionary(Of String, Short)) As Boolean
            ' Check for a config number, version pair (from server) and version number in cache
            Dim versionDoesNotMatch As Boolean = CheckIfVersionChanged(configList, versions, "SystemParam")

            ' If version has changed, then make a call to get the data
            GetSystemParams(versionDoesNotMatch)

            Return versionDoesNotMatch
        End Function

        ''' <summary>
        ''' Behaves like the ClientList overload but accepts the config entries as a ConcurrentBag.
        ''' </summary>
        Private Function GetSystemParams(ByVal configList As ConcurrentBag(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionDoesNotMatch As Boolean = CheckIfVersionChanged(configList, versions, "SystemParam")
            GetSystemParams(versionDoesNotMatch)
            Return versionDoesNotMatch
        End Function

        ''' <summary>
        ''' Gets the agencies, if the version changed from the server response
        ''' </summary>
        ''' <param name="versionChanged">Version changed or not</param>
        ''' <remarks></remarks>
        Private Sub GetAgencies(ByVal versionChanged As Boolean)

            If versionChanged Then
                ' A separate lock name from SystemParam, so an agency refresh can run while a
                ' system parameter refresh is in progress.
                SyncLock ("Agency")
                    'Instantiate proxy
                    Me.InstantiateSystemAdminProxyService()

                    'translate data
                    Dim lTranslator As New LocalAgenciesTranslator
                    Dim lEntityTranslator As New LocalAgencyTranslator
                    ' ClinicListTranslator is registered with the two agency translators because
                    ' the translation into cLocalAgenciesEntity uses all three.
                    Dim lEntTran As New ClinicListTranslator

                    _translatorService.RegisterEntityTranslator(lTranslator)
                    _translatorService.RegisterEntityTranslator(lEntityTranslator)
                    _translatorService.RegisterEntityTranslator(lEntTran)

                    ' GetLocalAgencies is passed as a method group, so the call to the proxy
                    ' happens when this line runs. That is after the proxy has been created and
                    ' the translators registered.
                    Dim lAgencies = _translatorService.Translate(Of cLocalAgenciesEntity)(_systemAdminProxyService.GetLocalAgencies)

                    _translatorService.RemoveEntityTranslator(lTranslator)
                    _translatorService.RemoveEntityTranslator(lEntityTranslator)
                    _translatorService.RemoveEntityTranslator(lEntTran)

                    ''populate within a loop with retries
                    Dim retryCount As Byte = 0
                    Dim retry As Boolean = True

                    While retry
                        Try
                            ''populate within a loop
                            ''Get the cache manager
                            Dim lCacheManager As CacheManager
                            'REQ-518 when cache versions where purged on upgrade, cache was not getting cleared
                            'so the version stil remained
                            Try
                                ' If getting the Agency cache manager throws any exception, the
                                ' isolated storage backing store named Agency is flushed and the
                                ' manager is requested again.
                                lCacheManager = CacheFactory.GetCacheManager("Agency")
                            Catch ex As Exception
                                Dim _backingStore = New IsolatedStorageBackingStore("Agency")
                                _backingStore.Flush()
                                ' If the second request also fails, the exception reaches the
                                ' outer handlers. Storage and IO failures are then retried by the
                                ' loop, and any other failure is rethrown.
                                lCacheManager = CacheFactory.GetCacheManager("Agency")
                            End Try

                            ' Any existing Data entry is flushed before the new local agency list
                            ' is added under Data.
                            If lCacheManager.Contains("Data") Then
                                lCacheManager.Flush()
                            End If

                            ''Add the version to the cache
                            lCacheManager.Add("Data", lAgencies.cLocalAgencyList)

                            retry = False
                        Catch ex As IsolatedStorageException
                            ' This uses the same limit as the other workers: seven attempts, 2
                            ' seconds apart, before a storage failure is rethrown.
                            If retryCount > 5 Then
                                Throw
                            Else
                                retryCount += 1
                                Thread.Sleep(2000)
                            End If
                        Catch ex1 As IOException
                            If retryCount > 5 Then
                                Throw
                            Else
                                retryCount += 1
                                Thread.Sleep(2000)
                            End If
                        Catch ex3 As Exception
                            ''Throw the exceptions
                            Throw
                        End Try
                    End While
                End SyncLock
            End If
        End Sub

        ''' <summary>
        ''' After a refreshed agency list, UpdateMyClinics copies the new clinic flags into the
        ''' cached login data. It runs after GetAgencies has returned, so the Agency lock has
        ''' already been released.
        ''' </summary>
        Private Function GetAgencies(ByVal configList As ClientList(Of cCacheConfig), versions As ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionDoesNotMatch As Boolean = CheckIfVersionChanged(configList, versions, "Agency")
            GetAgencies(versionDoesNotMatch)
            If versionDoesNotMatch Then
                UpdateMyClinics()
            End If
            Return versionDoesNotMatch
        End Function

        ''' <summary>
        ''' This is the ConcurrentBag form of the agency check, with the same refresh and the same
        ''' clinic update when the version differs.
        ''' </summary>
        Private Function GetAgencies(ByVal configList As ConcurrentBag(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionDoesNotMatch As Boolean = CheckIfVersionChanged(configList, versions, "Agency")
            GetAgencies(versionDoesNotMatch)
            If versionDoesNotMatch Then
                UpdateMyClinics()
            End If
            Return versionDoesNotMatch
        End Function

        ''' <summary>
        ''' Updates the cached login dataset of the current user with the current clinic settings.
        ''' The user ID comes from the UserSetting cache, and the clinic list comes from the
        ''' ILocalAgencyService registered on the work item.
        ''' </summary>
        Private Sub UpdateMyClinics()
            ' The lock is on UserSetting, so this update does not run at the same time as other
            ' code that locks the same name.
            SyncLock ("UserSetting")
                ' This new instance is replaced by the cached settings object a few lines below.
                Dim lUserSetting As New cUserApplicationSettings

                Dim lUserApplicationSettingsCacheManager As CacheManager =
                            CacheFactory.GetCacheManager("UserSetting")

                Dim lStaffPersonLoginId As String

                ' The UserSetting cache must hold a settings object under Data, because its UserID
                ' is the key for looking up the UserRole cache.
                lUserSetting = lUserApplicationSettingsCacheManager.GetData("Data")
                lStaffPersonLoginId = lUserSetting.UserID

                Dim lclinics As New ClientList(Of cClinicList)
                Dim lStaffRoleDatasetCacheMgr As CacheManager =
                    CacheFactory.GetCacheManager("UserRole")

                'The login info will be in the cache if the user has logged in before.
                Dim lUserStaff As cLoginDatasetEntity = Nothing
                ' If this user has no cached login dataset, nothing is changed and the method only
                ' reads the user ID.
                If (lStaffRoleDatasetCacheMgr.Contains(lStaffPersonLoginId)) Then
                    'get all clinics that this user has access to
                    lclinics = _workItem.Services.Get(Of ILocalAgencyService)(True).GetClinics
                    'get all staff and their roles including autodialers
                    lUserStaff = CType(lStaffRoleDatasetCacheMgr.GetData(lStaffPersonLoginId), cLoginDatasetEntity)
                    ' One Hashtable is reused as the lookup filter for each staff clinic entry,
                    ' with a single ID key set to that entry's Cln_ID.
                    Dim filter As New Hashtable
                    For Each staff In lUserStaff.cStaffClinicsList
                        filter.Add("ID", staff.Cln_ID)
                        ' When the lookup returns Nothing, the staff entry keeps its current
                        ' values.
                        Dim clinic = lclinics.FindFirstInTheList(filter)
                        If clinic IsNot Nothing Then
                            ' Seven clinic fields are copied onto the staff entry: auto dialer,
                            ' disconnected, allow logon, inventory point, computer name, schedule
                            ' interval and separate snapshot.
                            With clinic
                                staff.AutoDialerIn = .AutoDialerIn
                                staff.DisconnectedClinicIn = .DisconnectedClinicIn
                                staff.AllowLogonIn = .AllowLogonIn
                                staff.InventoryPointIn = .InventoryPointIn
                                staff.NDTComputerNm = .NDTComputerNm
                                staff.ScheduleIntervalNr = .ScheduleIntervalNr
                                staff.SeparateSnapshotIn = .SeparateSnapshotIn
                            End With
                        End If
                        ' The filter must be cleared, because adding the ID key again on the next
                        ' pass would fail on a duplicate key.
                        filter.Clear()
                    Next staff

                    ' The entries have been changed in place on the object read from the cache.
                    ' Removing it and adding it again under the same login ID writes the updated
                    ' dataset back to the UserRole cache.
                    If lStaffRoleDatasetCacheMgr.Contains(lStaffPersonLoginId) Then
                        lStaffRoleDatasetCacheMgr.Remove(lStaffPersonLoginId)
                    End If
                    'add the entry to the cache
                    lStaffRoleDatasetCacheMgr.Add(lStaffPersonLoginId, lUserStaff)
                End If

            End SyncLock
        End Sub

        ''' <summary>
        ''' Gets the users, if the version changed from the server response
        ''' </summary>
        ''' <param name="versionChanged">Version changed or not</param>
        ''' <remarks></remarks>
        Private Sub GetUsers(ByVal versionChanged As Boolean)
            If versionChanged Then
                ' The lock is on User, which serializes user list refreshes separately from the
                ' agency and system parameter refreshes.
                SyncLock ("User")
                    ''Instantiate proxy
                    Me.InstantiateSystemAdminProxyService()

                    Dim lUserTranslator As New UserDatasetTranslator
                    Dim lStaffPersonTranslator As New StaffPersonTranslator
                    Dim lClinicStaffeTranslator As New ClinicStaffTranslator
                    Dim lGroupRoleTranslator As New ClinicStaffRoleTranslator
                    ' Five translators are registered because the translation into
                    ' cUserDatasetEntity uses all of them for the dataset, staff persons, clinic
                    ' staff, roles and user clinics.
                    Dim lUserClinicsTranslator As New UserClinicsTranslator

                    _translatorService.RegisterEntityTranslator(lUserTranslator)
                    _translatorService.RegisterEntityTranslator(lStaffPersonTranslator)
                    _translatorService.RegisterEntityTranslator(lClinicStaffeTranslator)
                    _translatorService.RegisterEntityTranslator(lGroupRoleTranslator)
                    _translatorService.RegisterEntityTranslator(lUserClinicsTranslator)

                    ' The user data is fetched and translated once, before the retry loop. Only
                    ' the staff person list is cached.
                    Dim lUsers As cUserDatasetEntity =
                        _translatorService.Translate(Of cUserDatasetEntity)(_systemAdminProxyService.GetAllUsers())

                    _translatorService.RemoveEntityTranslator(lUserTranslator)
                    _translatorService.RemoveEntityTranslator(lStaffPersonTranslator)
                    _translatorService.RemoveEntityTranslator(lClinicStaffeTranslator)
                    _translatorService.RemoveEntityTranslator(lGroupRoleTranslator)
                    _translatorService.RemoveEntityTranslator(lUserClinicsTranslator)


                    ''populate within a loop with retries
                    Dim retryCount As Byte = 0
                    Dim retry As Boolean = True

                    While retry
                        Try
                            ''populate within a loop
                            ''Get the cache manager
                            Dim lCacheManager As CacheManager
                            'REQ-518 when cache versions where purged on upgrade, cache was not getting cleared
                            'so the version stil remained
                            Try
                                ' This uses the same recovery as the agency cache: if getting the
                                ' User manager throws, its isolated storage store is flushed and
                                ' the manager is requested once more.
                                lCacheManager = CacheFactory.GetCacheManager("User")
                            Catch ex As Exception
                                Dim _backingStore = New IsolatedStorageBackingStore("User")
                                _backingStore.Flush()
                                lCacheManager = CacheFactory.GetCacheManager("User")
                            End Try

                            ' Any existing Data entry is flushed before cStaffPersonList is added
                            ' under Data.
                            If lCacheManager.Contains("Data") Then
                                lCacheManager.Flush()
                            End If

                            ''Add the version to the cache
                            lCacheManager.Add("Data", lUsers.cStaffPersonList)

                            retry = False
                        Catch ex As IsolatedStorageException
                            ' Seven attempts, 2 seconds apart, are made before a storage or IO
                            ' failure is rethrown.
                            If retryCount > 5 Then
                                Throw
                            Else
                                retryCount += 1
                                Thread.Sleep(2000)
                            End If
                        Catch ex1 As IOException
                            If retryCount > 5 Then
                                Throw
                            Else
                                retryCount += 1
                                Thread.Sleep(2000)
                            End If
                        Catch ex3 As Exception
                            ''Throw the exceptions
                            Throw
                        End Try
                    End While
                End SyncLock
            End If
        End Sub

        ''' <summary>
        ''' Only a ClientList overload exists for users. It checks the "User" version and refreshes
        ''' when it differs.
        ''' </summary>
        Private Function GetUsers(ByVal configList As ClientList(Of cCacheConfig), versions As ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionDoesNotMatch As Boolean = CheckIfVersionChanged(configList, versions, "User")

            GetUsers(versionDoesNotMatch)

            Return versionDoesNotMatch
        End Function

        ''' <summary>
        ''' Delegates with suppressRelogin False and rethrows anything the call raises, unchanged.
        ''' </summary>
        Private Sub GetUIOutputImages(ByVal versionChanged As Boolean)
            Try
                GetUIOutputImages(versionChanged, False)
            Catch
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' suppressRelogin is passed straight to GetUIImages on the proxy. This worker takes no
        ''' SyncLock, unlike the system parameter, agency and user workers.
        ''' </summary>
        Private Sub GetUIOutputImages(ByVal versionChanged As Boolean, ByVal suppressRelogin As Boolean)
            If versionChanged Then

                ''Instantiate proxy
                Me.InstantiateSystemAdminProxyService()

                ''translate data
                Dim lImageDatasetTran As New UIImagesDatasetTranslator
                Dim lImageTran As New UIOutputImageTranslator

                _translatorService.RegisterEntityTranslator(lImageDatasetTran)
                _translatorService.RegisterEntityTranslator(lImageTran)

                ' The images are fetched and translated once. Only cUIOutputImageList is stored in
                ' the UIImage cache.
                Dim lImages = _translatorService.Translate(Of cUIImagesDatasetEntity)(_systemAdminProxyService.GetUIImages(suppressRelogin))

                _translatorService.RemoveEntityTranslator(lImageDatasetTran)
                _translatorService.RemoveEntityTranslator(lImageTran)

                ''populate within a loop with retries
                Dim retryCount As Byte = 0
                Dim retry As Boolean = True

                While retry
                    Try
                        ''populate within a loop
                        Dim lCacheManager As CacheManager = CacheFactory.GetCacheManager("UIImage")

                        ' Any existing Data entry is flushed before the new image list is added.
                        If lCacheManager.Contains("Data") Then
                            lCacheManager.Flush()
                        End If


                        ''Add the version to the cache
                        lCacheManager.Add("Data", lImages.cUIOutputImageList)

                        retry = False
                    Catch ex As IsolatedStorageException
                        ' This uses the same retry limit as the other workers: seven attempts, 2
                        ' seconds apart.
                        If retryCount > 5 Then
                            Throw
                        Else
                            retryCount += 1
                            Thread.Sleep(2000)
                        End If
                    Catch ex1 As IOException
                        If retryCount > 5 Then
                            Throw
                        Else
                            retryCount += 1
                            Thread.Sleep(2000)
                        End If
                    Catch ex3 As Exception
                        ''Throw the exceptions
                        Throw
                    End Try
                End While
            End If
        End Sub

        ''' <summary>
        ''' The ClientList path refreshes through the one-argument overload, so suppressRelogin is
        ''' False.
        ''' </summary>
        Private Function GetUIOutputImages(ByVal configList As ClientList(Of cCacheConfig), versions As ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionDoesNotMatch As Boolean = CheckIfVersionChanged(configList, versions, "UIImage")

            GetUIOutputImages(versionDoesNotMatch)

            Return versionDoesNotMatch
        End Function

        ''' <summary>
        ''' The ConcurrentBag path calls the two-argument overload with True, so the proxy call
        ''' suppresses relogin.
        ''' </summary>
        Private Function GetUIOutputImages(configList As ConcurrentBag(Of cCacheConfig), versions As ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionDoesNotMatch As Boolean = CheckIfVersionChanged(configList, versions, "UIImage")

            GetUIOutputImages(versionDoesNotMatch, True)

            Return versionDoesNotMatch
        End Function

        ''' <summary>
        ''' Delegates with suppressRelogin False and rethrows anything the call raises, unchanged.
        ''' </summary>
        Private Sub GetProgramParticipation(ByVal versionChanged As Boolean)
            Try
                GetProgramParticipation(versionChanged, False)
            Catch
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' This worker uses the SystemAdminCS proxy instead of the SystemAdmin proxy, and takes no
        ''' SyncLock.
        ''' </summary>
        Private Sub GetProgramParticipation(ByVal versionChanged As Boolean, ByVal suppressRelogin As Boolean)
            If versionChanged Then
                ''Instantiate proxy
                Me.InstantiateSystemAdminCSProxyService()

                ''translate data
                Dim lPrgDatasetTran As New ProgramParticipationDatasetTranslator
                Dim lPrgTypeTran As New ProgramTypeTranslator

                _translatorService.RegisterEntityTranslator(lPrgDatasetTran)
                _translatorService.RegisterEntityTranslator(lPrgTypeTran)

                ' The program participation dataset is fetched and translated once. Only its
                ' program type list is cached, under PrgType.
                Dim lPrgParticipation As cProgramParticipationDatasetEntity =
                    _translatorService.Translate(Of cProgramParticipationDatasetEntity) _
                    (_systemAdminCSProxyService.GetProgramParticipation(suppressRelogin))

                _translatorService.RemoveEntityTranslator(lPrgDatasetTran)
                _translatorService.RemoveEntityTranslator(lPrgTypeTran)

                ''populate within a loop with retries
                Dim retryCount As Byte = 0
                Dim retry As Boolean = True

                While retry
                    Try
                        ''populate within a loop
                        ''Get the cache manager
                        Dim lCacheManager As CacheManager = CacheFactory.GetCacheManager("PrgType")

                        ' Any existing Data entry is flushed before the new program type list is
                        ' added.
                        If lCacheManager.Contains("Data") Then
                            lCacheManager.Flush()
                        End If

                        ''Add the version to the cache
                        lCacheManager.Add("Data", lPrgParticipation.cProgramTypeList)

                        retry = False
                    Catch ex As IsolatedStorageException
                        ' Seven attempts, 2 seconds apart, are made before a storage or IO failure
                        ' is rethrown.
                        If retryCount > 5 Then
                            Throw
                        Else
                            retryCount += 1
                            Thread.Sleep(2000)
                        End If
                    Catch ex1 As IOException
                        If retryCount > 5 Then
                            Throw
                        Else
                            retryCount += 1
                            Thread.Sleep(2000)
                        End If
                    Catch ex3 As Exception
                        ''Throw the exceptions
                        Throw
                    End Try
                End While
            End If
        End Sub

        ''' <summary>
        ''' Checks the "PrgType" version from a ClientList and refreshes with suppressRelogin False
        ''' when it differs.
        ''' </summary>
        Private Function GetProgramParticipation(ByVal configList As ClientList(Of cCacheConfig), versions As ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionDoesNotMatch As Boolean = CheckIfVersionChanged(configList, versions, "PrgType")

            GetProgramParticipation(versionDoesNotMatch)

            Return versionDoesNotMatch
        End Function

        ''' <summary>
        ''' Checks the "PrgType" version from a ConcurrentBag and refreshes with suppressRelogin
        ''' True when it differs.
        ''' </summary>
        Private Function GetProgramParticipation(configList As ConcurrentBag(Of cCacheConfig), versions As ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionDoesNotMatch As Boolean = CheckIfVersionChanged(configList, versions, "PrgType")

            GetProgramParticipation(versionDoesNotMatch, True)

            Return versionDoesNotMatch
        End Function

        ''' <summary>
        ''' Gets the PeerGroups, if the version changed from the server response
        ''' </summary>
        ''' <param name="versionChanged">Version changed or not</param>
        ''' <remarks></remarks>
        Private Sub GetPeerGroups(ByVal versionChanged As Boolean)
            ' Calls the two-argument GetPeerGroups with suppressRelogin False and rethrows
            ' anything it raises, unchanged.
            Try
                GetPeerGroups(versionChanged, False)
            Catch
                Throw
            End Try

        End Sub

#End Region

    End Class

End Namespace
