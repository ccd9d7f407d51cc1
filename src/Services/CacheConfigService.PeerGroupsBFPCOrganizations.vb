' Keeps the client-side caches of several reference lists current: peer groups, BFPCs, card reader
' texts, BFPC documentation, clinic educators, organizations and UI output templates. For each
' list, an entry point takes either a ClientList or a ConcurrentBag of cCacheConfig plus the
' shared version dictionary. It asks CheckIfVersionChanged about the list's cache name and returns
' that flag. When the flag is True, a worker gets a proxy and registers two translators with the
' shared _translatorService for one Translate call, then removes them. It then stores the
' translated list under the key "Data" in the cache manager of the same name, retrying that write
' after 2-second pauses on isolated storage or I/O failures. The ConcurrentBag entry points pass
' suppressRelogin True to the worker; the other lists' ClientList entry points go through wrappers
' that pass False.
Imports TALMEBEX.ApplicationBlocks.Caching
Imports TALMEBEX.Infrastructure.Library.Services
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Library.BusinessEntities
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.LoginController.Interface.BusinessEntities
Imports TALMEBEX.CacheConfigController.Interface.Services
Imports TALMEBEX.CacheConfigController.Interface.BusinessEntities
Imports TALMEBEX.CacheConfigController.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.UI
Imports System.Collections.Concurrent
Imports System.Threading


Namespace Services


    Partial Public Class CacheConfigService
        Implements ICacheConfigService

#Region "Service Initialization and Dispose Section"

#End Region

#Region "Private Method - Peer Group"

        ''' <summary>
        ''' If the peer group is obsolete then it is re-retrieved from the
        ''' database and stored in the cache.
        ''' </summary>
        ''' <param name="versionChanged">True - the peer group cache needs to be re-retrieved from the
        ''' database and stored in the cache.</param>
        ''' <param name="suppressRelogin"></param>
        ''' <remarks></remarks>
        Private Sub GetPeerGroups(ByVal versionChanged As Boolean, ByVal suppressRelogin As Boolean)
            ' When versionChanged is False nothing happens: no proxy, translator or cache call is
            ' made, and the cached peer group list is left as it is.
            If versionChanged = True Then
                ' Peer groups are fetched through _systemAdminProxyService, which must exist
                ' before GetPeerGroups is called on it below; every other list in this class uses
                ' _systemAdminCSProxyService instead.
                InstantiateSystemAdminProxyService()

                ' Both translators are registered with the shared translator service only for the
                ' single Translate call below and removed right after it, so the service holds
                ' them just during this refresh.
                Dim peerGroupTranslator As New PeerGroupReadOnlyDatasetTranslator
                Dim peerGroupDefTranslator As New PeerGroupTranslator
                _translatorService.RegisterEntityTranslator(peerGroupTranslator)
                _translatorService.RegisterEntityTranslator(peerGroupDefTranslator)
                ' The proxy result, fetched with suppressRelogin passed through, is converted into
                ' cPeerGroupReadOnlyDatasetEntity; its cPeerGroupList is the collection that is
                ' relabelled and then cached.
                Dim peerGroupEntity As TALMEBEX.PeerGroupController.Interface.BusinessEntities.cPeerGroupReadOnlyDatasetEntity = _translatorService.Translate(Of TALMEBEX.PeerGroupController.Interface.BusinessEntities.cPeerGroupReadOnlyDatasetEntity)(_systemAdminProxyService.GetPeerGroups(suppressRelogin))

                _translatorService.RemoveEntityTranslator(peerGroupTranslator)
                _translatorService.RemoveEntityTranslator(peerGroupDefTranslator)

                ' The system parameter service comes from the work item. When it is Nothing, the
                ' whole relabelling block is skipped and DisplayPGNumber keeps whatever value the
                ' translator gave it.
                Dim paramSvc As TALMEBEX.SystemParameterController.Interface.Services.ISystemParameterService = _workItem.Services.Get(Of TALMEBEX.SystemParameterController.Interface.Services.ISystemParameterService)(True)
                If paramSvc IsNot Nothing Then
                    ' The two parameters are read one after the other through the same paramEntity
                    ' variable. The integer one picks the peer group that is shown by name instead
                    ' of by number, and the character one supplies that name.
                    Dim paramEntity = paramSvc.GetSystemParameter("Vendor.WIC50%PeerGroupNbr")
                    ' pgNumber stays 0 when the parameter has no integer value, so in that case a
                    ' peer group numbered 0 is the one that gets pgName.
                    Dim pgNumber As Integer
                    If (paramEntity.IntegerValue.HasValue) Then
                        pgNumber = paramEntity.IntegerValue.Value
                    End If
                    paramEntity = paramSvc.GetSystemParameter("Vendor.WIC50%Name")
                    ' Starts as an empty string, so a missing character value gives an empty label
                    ' rather than Nothing.
                    Dim pgName As String = String.Empty
                    If (paramEntity.CharacterValue IsNot Nothing) Then
                        pgName = paramEntity.CharacterValue
                    End If
                    ' Each group in the list is labelled. For example, with pgNumber 7 and pgName
                    ' "Special", group 12 shows "12" and group 7 shows "Special"; every group
                    ' whose number differs from pgNumber shows its own number as text.
                    For Each pg In peerGroupEntity.cPeerGroupList
                        If pg.PeerGroupNumber <> pgNumber Then
                            pg.DisplayPGNumber = pg.PeerGroupNumber.ToString()
                        Else
                            pg.DisplayPGNumber = pgName
                        End If
                    Next
                End If

                ' catchCount counts isolated storage and I/O failures of the cache write, and
                ' tryAgain ends the loop once Add succeeds. A Byte is wide enough because the
                ' count stops at the limit.
                Dim catchCount As Byte = 0
                Dim tryAgain As Boolean = True
                While tryAgain = True
                    Try
                        ' The cache manager name "PG" is the same string given to
                        ' CheckIfVersionChanged, so the version key and the cache name must stay
                        ' in step. The list is always stored under the fixed key "Data".
                        With CacheFactory.GetCacheManager("PG")
                            ' An existing entry is flushed first, so Add puts in the new peer
                            ' group list in place of the old one.
                            If (.Contains("Data")) Then
                                .Flush()
                            End If
                            .Add("Data", peerGroupEntity.cPeerGroupList)
                        End With
                        ' Reached only after Add returns, which is the only normal way out of the
                        ' loop.
                        tryAgain = False
                    Catch ex As System.IO.IsolatedStorage.IsolatedStorageException
                        ' With the limit 5, failures seen while catchCount is 0 through 5 are
                        ' retried. That gives six 2-second waits, and the seventh failure is
                        ' rethrown: at most seven attempts and about 12 seconds of waiting.
                        If catchCount > 5 Then
                            Throw
                        End If
                        catchCount = catchCount + 1
                        Thread.Sleep(2000)
                    Catch ex As System.IO.IOException
                        If catchCount > 5 Then
                            Throw
                        End If
                        catchCount = catchCount + 1
                        Thread.Sleep(2000)
                    Catch ex As Exception
                        Throw
                    End Try
                End While
            End If
        End Sub

        ''' <summary>
        ''' Returns the version-changed flag, so the caller can tell whether a reload was attempted.
        ''' This is the only overload in the class that calls GetSystemParams first, before the "PG"
        ''' version check.
        ''' </summary>
        Private Function GetPeerGroups(ByVal configList As ClientList(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean
            Call GetSystemParams(configList, versions)
            Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "PG")
            GetPeerGroups(versionChanged)
            Return versionChanged
        End Function

        ''' <summary>
        ''' ConcurrentBag path: checks the same "PG" key but does not call GetSystemParams, and it
        ''' runs the worker with suppressRelogin True.
        ''' </summary>
        Private Function GetPeerGroups(ByVal configList As ConcurrentBag(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "PG")
            GetPeerGroups(versionChanged, True)
            Return versionChanged
        End Function

#End Region

#Region "Private Method - BFPC"

        ''' <summary>
        ''' Runs the worker with suppressRelogin False. The catch rethrows with a bare Throw, which
        ''' keeps the original stack trace, so every exception passes through unchanged.
        ''' </summary>
        Private Sub GetBFPCs(ByVal versionChanged As Boolean)
            Try
                GetBFPCs(versionChanged, False)
            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Follows the same steps as the peer group refresh, but through _systemAdminCSProxyService
        ''' and with no system-parameter relabelling of the items.
        ''' </summary>
        Private Sub GetBFPCs(ByVal versionChanged As Boolean, ByVal suppressRelogin As Boolean)
            If versionChanged = True Then
                InstantiateSystemAdminCSProxyService()
                ' The user's application settings are read before any translator is registered, so
                ' a failure here leaves the translator service as it was.
                Dim userSettings As cLoginUserApplicationSetting = _loginService.GetUserApplicationSetting()
                Dim userID As String = userSettings.UserID
                Dim bfpcTranslator As New BFPCReadOnlyDatasetTranslator
                Dim bfpcReadonlyTranslator As New BFPCReadonlyTranslator
                _translatorService.RegisterEntityTranslator(bfpcTranslator)
                _translatorService.RegisterEntityTranslator(bfpcReadonlyTranslator)
                ' The BFPC data is fetched with suppressRelogin passed through and translated into
                ' cBFPCReadOnlyDatasetEntity. Only its cBFPCReadonlyList is cached.
                Dim bfpcEntity As TALMEBEX.BFPCController.Interface.BusinessEntities.cBFPCReadOnlyDatasetEntity = _translatorService.Translate(Of TALMEBEX.BFPCController.Interface.BusinessEntities.cBFPCReadOnlyDatasetEntity)(_systemAdminCSProxyService.GetBFPCs(suppressRelogin))

                _translatorService.RemoveEntityTranslator(bfpcTranslator)
                _translatorService.RemoveEntityTranslator(bfpcReadonlyTranslator)

                ' Same retry loop as for peer groups, but with a lower limit of 3 on storage and
                ' I/O failures.
                Dim catchCount As Byte = 0
                Dim tryAgain As Boolean = True
                While tryAgain = True
                    Try
                        ' "BFPC" is both the cache manager name here and the key that the entry
                        ' points pass to CheckIfVersionChanged.
                        With CacheFactory.GetCacheManager("BFPC")
                            If (.Contains("Data")) Then
                                .Flush()
                            End If
                            .Add("Data", bfpcEntity.cBFPCReadonlyList)
                        End With
                        tryAgain = False
                    Catch ex As System.IO.IsolatedStorage.IsolatedStorageException
                        ' With the limit 3, failures while catchCount is 0 through 3 are retried.
                        ' That gives four 2-second waits, and the fifth failure is rethrown: at
                        ' most five attempts and about 8 seconds of waiting.
                        If catchCount > 3 Then
                            Throw
                        End If
                        catchCount = catchCount + 1
                        Thread.Sleep(2000)
                    Catch ex As System.IO.IOException
                        If catchCount > 3 Then
                            Throw
                        End If
                        catchCount = catchCount + 1
                        Thread.Sleep(2000)
                    Catch ex As Exception
                        Throw
                    End Try
                End While
            End If
        End Sub

        ''' <summary>
        ''' Public ICacheConfigService entry for the ClientList path. It returns whether the "BFPC"
        ''' version changed and so whether the BFPC list was reloaded.
        ''' </summary>
        Public Function GetBFPCs(ByVal configList As ClientList(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean Implements ICacheConfigService.GetBFPCs
            Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "BFPC")
            GetBFPCs(versionChanged)
            Return versionChanged
        End Function

        ''' <summary>
        ''' Public ICacheConfigService entry for the ConcurrentBag path. It does the same version
        ''' check but reloads with suppressRelogin True.
        ''' </summary>
        Public Function GetBFPCs(ByVal configList As ConcurrentBag(Of cCacheConfig), versions As ConcurrentDictionary(Of String, Short)) As Boolean Implements ICacheConfigService.GetBFPCs
            Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "BFPC")
            GetBFPCs(versionChanged, True)
            Return versionChanged
        End Function

#End Region

#Region "Private Method - CardReaderTexts"

        ''' <summary>
        ''' Runs the card reader worker with suppressRelogin False and rethrows any exception
        ''' unchanged.
        ''' </summary>
        Private Sub GetCardReaderTexts(ByVal versionChanged As Boolean)
            Try
                GetCardReaderTexts(versionChanged, False)
            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' If the card reader text is obsolete then it is re-retrieved from the
        ''' database and stored in the cache.
        ''' </summary>
        ''' <param name="versionChanged">True - the card reader text cache needs to be re-retrieved from the
        ''' database and stored in the cache.</param>
        ''' <param name="suppressrelogin"></param>
        ''' <remarks></remarks>
        Private Sub GetCardReaderTexts(ByVal versionChanged As Boolean, ByVal suppressrelogin As Boolean)
            ' Does no work unless the "CardReader" version changed.
            If versionChanged = True Then
                InstantiateSystemAdminCSProxyService()
                Dim cardReaderTextTranslator As New CardReaderTextReadOnlyDatasetTranslator
                Dim cardReaderReadOnlytextTranslator As New CardReaderTextReadOnlyTranslator
                _translatorService.RegisterEntityTranslator(cardReaderTextTranslator)
                _translatorService.RegisterEntityTranslator(cardReaderReadOnlytextTranslator)
                ' GetCardREaderTextsReadOnly supplies the data, which is translated into a
                ' cCardReaderTextReadOnlyDatasetEntity. Its cCardReaderTextReadOnlyList is what is
                ' stored.
                Dim cardReaderTextEntity = _translatorService.Translate(Of TALMEBEX.CardReaderTextController.Interface.BusinessEntities.cCardReaderTextReadOnlyDatasetEntity)(_systemAdminCSProxyService.GetCardREaderTextsReadOnly(suppressrelogin))
                _translatorService.RemoveEntityTranslator(cardReaderTextTranslator)
                _translatorService.RemoveEntityTranslator(cardReaderReadOnlytextTranslator)

                ' Uses the limit 3, like the BFPC refresh: at most five attempts before a storage
                ' or I/O error is rethrown.
                Dim catchCount As Byte = 0
                Dim tryAgain As Boolean = True
                While tryAgain = True
                    Try
                        ' Cache manager "CardReader" matches the version key used by both card
                        ' reader entry points.
                        With CacheFactory.GetCacheManager("CardReader")
                            If (.Contains("Data")) Then
                                .Flush()
                            End If
                            .Add("Data", cardReaderTextEntity.cCardReaderTextReadOnlyList)
                        End With
                        tryAgain = False
                    Catch ex As System.IO.IsolatedStorage.IsolatedStorageException
                        If catchCount > 3 Then
                            Throw
                        End If
                        catchCount = catchCount + 1
                        Thread.Sleep(2000)
                    Catch ex As System.IO.IOException
                        If catchCount > 3 Then
                            Throw
                        End If
                        catchCount = catchCount + 1
                        Thread.Sleep(2000)
                    Catch ex As Exception
                        Throw
                    End Try
                End While
            End If
        End Sub

        ''' <summary>
        ''' Public ClientList entry; it reports whether card reader texts were reloaded.
        ''' </summary>
        Public Function GetCardReaderTexts(ByVal configList As ClientList(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean Implements ICacheConfigService.GetCardReaderTexts
            Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "CardReader")
            GetCardReaderTexts(versionChanged)
            Return versionChanged
        End Function

        ''' <summary>
        ''' Public ConcurrentBag entry; it reloads with suppressRelogin True.
        ''' </summary>
        Public Function GetCardReaderTexts(ByVal configList As ConcurrentBag(Of cCacheConfig), versions As ConcurrentDictionary(Of String, Short)) As Boolean Implements ICacheConfigService.GetCardReaderTexts
            Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "CardReader")
            GetCardReaderTexts(versionChanged, True)
            Return versionChanged
        End Function

#End Region

#Region "Private Method - BFPCDoc"
        ''' <summary>
        ''' Runs the BFPC documentation worker with suppressRelogin False; exceptions pass through
        ''' unchanged.
        ''' </summary>
        Private Sub GetBFPCDocs(ByVal versionChanged As Boolean)
            Try
                GetBFPCDocs(versionChanged, False)
            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Same refresh steps as the other lists, with its own fallback for getting the cache
        ''' manager.
        ''' </summary>
        Private Sub GetBFPCDocs(ByVal versionChanged As Boolean, ByVal suppressRelogin As Boolean)
            If versionChanged = True Then
                InstantiateSystemAdminCSProxyService()
                Dim userSettings As cLoginUserApplicationSetting = _loginService.GetUserApplicationSetting()
                Dim userID As String = userSettings.UserID
                Dim bfpcDocTranslator As New BFPCDocumentationDatasetTranslator
                Dim bfpcDocTypeTranslator As New BFPCDocTypeTranslator
                _translatorService.RegisterEntityTranslator(bfpcDocTranslator)
                _translatorService.RegisterEntityTranslator(bfpcDocTypeTranslator)
                ' The full documentation entity is built, but only its cBFPCDocTypeList is cached
                ' under "BFPCDoc".
                Dim bfpcDocEntity As TALMEBEX.BFPCController.Interface.BusinessEntities.cBFPCDocumentationDatasetEntity = _translatorService.Translate(Of TALMEBEX.BFPCController.Interface.BusinessEntities.cBFPCDocumentationDatasetEntity)(_systemAdminCSProxyService.GetBFPCDocumentation(suppressRelogin))

                _translatorService.RemoveEntityTranslator(bfpcDocTranslator)
                _translatorService.RemoveEntityTranslator(bfpcDocTypeTranslator)

                Dim catchCount As Byte = 0
                Dim tryAgain As Boolean = True
                While tryAgain = True
                    Try
                        ' Unlike the other lists, the cache manager is obtained inside the retry
                        ' loop, so a failure in getting it is also covered by the storage and I/O
                        ' retries.
                        Dim bfpcCache As CacheManager
                        Try
                            bfpcCache = CacheFactory.GetCacheManager("BFPCDoc")
                        Catch ex As Exception
                            Dim backingStore As New TALMEBEX.ApplicationBlocks.Caching.IsolatedStorageBackingStore("BFPCDoc")
                            backingStore.Flush()
                            bfpcCache = CacheFactory.GetCacheManager("BFPCDoc")
                        End Try

                        With bfpcCache
                            If (.Contains("Data")) Then
                                .Flush()
                            End If
                            .Add("Data", bfpcDocEntity.cBFPCDocTypeList)
                        End With
                        tryAgain = False
                    Catch ex As System.IO.IsolatedStorage.IsolatedStorageException
                        ' Limit 5, as for peer groups: at most seven attempts, with six 2-second
                        ' waits, before the error is rethrown.
                        If catchCount > 5 Then
                            Throw
                        End If
                        catchCount = catchCount + 1
                        Thread.Sleep(2000)
                    Catch ex As System.IO.IOException
                        If catchCount > 5 Then
                            Throw
                        End If
                        catchCount = catchCount + 1
                        Thread.Sleep(2000)
                    Catch ex As Exception
                        Throw
                    End Try
                End While
            End If
        End Sub

        ''' <summary>
        ''' ClientList path for BFPC documentation; it returns the "BFPCDoc" version-changed flag.
        ''' </summary>
        Private Function GetBFPCDocs(ByVal configList As ClientList(Of cCacheConfig), ByVal version As ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionChanged As Boolean = CheckIfVersionChanged(configList, version, "BFPCDoc")
            GetBFPCDocs(versionChanged)
            Return versionChanged
        End Function

        ''' <summary>
        ''' ConcurrentBag path; it reloads with suppressRelogin True.
        ''' </summary>
        Private Function GetBFPCDocs(ByVal configList As ConcurrentBag(Of cCacheConfig), ByVal version As ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionChanged As Boolean = CheckIfVersionChanged(configList, version, "BFPCDoc")
            GetBFPCDocs(versionChanged, True)
            Return versionChanged
        End Function

#End Region

#Region "Private Method - Clinic Educators"
        ''' <summary>
        ''' Runs the clinic educator worker with suppressRelogin False; exceptions pass through
        ''' unchanged.
        ''' </summary>
        Private Sub GetClinicEducators(ByVal versionChanged As Boolean)
            Try
                GetClinicEducators(versionChanged, False)
            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Does no work unless the "Educators" version changed.
        ''' </summary>
        Private Sub GetClinicEducators(ByVal versionChanged As Boolean, ByVal suppressRelogin As Boolean)
            If versionChanged = True Then
                InstantiateSystemAdminCSProxyService()
                Dim userSettings As cLoginUserApplicationSetting = _loginService.GetUserApplicationSetting()
                Dim userID As String = userSettings.UserID
                Dim clinicEducatorTranslator As New ClinicEdudatorReadOnlyDatasetTranslator
                Dim clinicEducatorReadOnlyTranslator As New ClinicEducatorReadOnlyTranslator

                _translatorService.RegisterEntityTranslator(clinicEducatorTranslator)
                _translatorService.RegisterEntityTranslator(clinicEducatorReadOnlyTranslator)

                ' This is the only list in the class whose proxy call takes the user ID, so the
                ' educator list cached under "Educators" is fetched for the current login user.
                Dim clinicEducatorEntity As TALMEBEX.ClinicEducatorController.Interface.BusinessEntities.cClinicEdudatorReadOnlyDatasetEntity = _translatorService.Translate(Of TALMEBEX.ClinicEducatorController.Interface.BusinessEntities.cClinicEdudatorReadOnlyDatasetEntity)(_systemAdminCSProxyService.GetClinicEducators(userID, suppressRelogin))

                _translatorService.RemoveEntityTranslator(clinicEducatorTranslator)
                _translatorService.RemoveEntityTranslator(clinicEducatorReadOnlyTranslator)

                ' Limit 5: at most seven attempts before an isolated storage or I/O failure is
                ' rethrown.
                Dim catchCount As Byte = 0
                Dim tryAgain As Boolean = True
                While tryAgain = True
                    Try
                        ' Cache manager "Educators" matches the version key passed by both
                        ' educator entry points.
                        With CacheFactory.GetCacheManager("Educators")
                            If (.Contains("Data")) Then
                                .Flush()
                            End If
                            .Add("Data", clinicEducatorEntity.cClinicEducatorReadOnlyList)
                        End With
                        tryAgain = False
                    Catch ex As System.IO.IsolatedStorage.IsolatedStorageException
                        If catchCount > 5 Then
                            Throw
                        End If
                        catchCount = catchCount + 1
                        Thread.Sleep(2000)
                    Catch ex As System.IO.IOException
                        If catchCount > 5 Then
                            Throw
                        End If
                        catchCount = catchCount + 1
                        Thread.Sleep(2000)
                    Catch ex As Exception
                        Throw
                    End Try
                End While

            End If
        End Sub

        ''' <summary>
        ''' ClientList path; it returns whether the educator list was reloaded.
        ''' </summary>
        Private Function GetClinicEducators(ByVal configList As ClientList(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "Educators")
            GetClinicEducators(versionChanged)
            Return versionChanged
        End Function

        ''' <summary>
        ''' ConcurrentBag path; it reloads with suppressRelogin True.
        ''' </summary>
        Private Function GetClinicEducators(ByVal configList As ConcurrentBag(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "Educators")
            GetClinicEducators(versionChanged, True)
            Return versionChanged
        End Function
#End Region

#Region "Private Method - Organization"

        ''' <summary>
        ''' Runs the organization worker with suppressRelogin False; exceptions pass through
        ''' unchanged.
        ''' </summary>
        Private Sub GetOrganizations(ByVal versionChanged As Boolean)
            Try
                GetOrganizations(versionChanged, False)
            Catch ex As Exception
                Throw
            End Try
        End Sub


        ''' <summary>
        ''' Does no work unless the "Organization" version changed.
        ''' </summary>
        Private Sub GetOrganizations(ByVal versionChanged As Boolean, ByVal suppressRelogin As Boolean)
            If versionChanged = True Then
                InstantiateSystemAdminCSProxyService()
                Dim userSettings As cLoginUserApplicationSetting = _loginService.GetUserApplicationSetting()
                Dim userID As String = userSettings.UserID
                Dim orgTranslator As New OrganizationReadOnlyDatasetTranslator
                Dim orgReadOnlyTranslator As New OrganizationReadOnlyTranslator
                _translatorService.RegisterEntityTranslator(orgTranslator)
                _translatorService.RegisterEntityTranslator(orgReadOnlyTranslator)


                ' Organizations are fetched with suppressRelogin passed through and translated
                ' into cOrganizationReadOnlyDatasetEntity. Its cOrganizationReadOnlyList is
                ' cached.
                Dim orgEntity As TALMEBEX.OrganizationController.Interface.BusinessEntities.cOrganizationReadOnlyDatasetEntity = _translatorService.Translate(Of TALMEBEX.OrganizationController.Interface.BusinessEntities.cOrganizationReadOnlyDatasetEntity)(_systemAdminCSProxyService.GetOrganizations(suppressRelogin))

                _translatorService.RemoveEntityTranslator(orgTranslator)
                _translatorService.RemoveEntityTranslator(orgReadOnlyTranslator)

                ' Limit 5: at most seven attempts and about 12 seconds of waiting before a storage
                ' or I/O error is rethrown.
                Dim catchCount As Byte = 0
                Dim tryAgain As Boolean = True
                While tryAgain = True
                    Try
                        ' Cache manager "Organization" matches the version key used by both
                        ' organization entry points.
                        With CacheFactory.GetCacheManager("Organization")
                            If (.Contains("Data")) Then
                                .Flush()
                            End If
                            .Add("Data", orgEntity.cOrganizationReadOnlyList)
                        End With
                        tryAgain = False
                    Catch ex As System.IO.IsolatedStorage.IsolatedStorageException
                        If catchCount > 5 Then
                            Throw
                        End If
                        catchCount = catchCount + 1
                        Thread.Sleep(2000)
                    Catch ex As System.IO.IOException
                        If catchCount > 5 Then
                            Throw
                        End If
                        catchCount = catchCount + 1
                        Thread.Sleep(2000)
                    Catch ex As Exception
                        Throw
                    End Try
                End While
            End If
        End Sub

        ''' <summary>
        ''' ClientList path; it returns the "Organization" version-changed flag.
        ''' </summary>
        Private Function GetOrganizations(ByVal configList As ClientList(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "Organization")
            GetOrganizations(versionChanged)

            Return versionChanged
        End Function

        ''' <summary>
        ''' ConcurrentBag path; it reloads with suppressRelogin True.
        ''' </summary>
        Private Function GetOrganizations(ByVal configList As ConcurrentBag(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "Organization")
            GetOrganizations(versionChanged, True)

            Return versionChanged
        End Function

#End Region

#Region "Private Method - UIOutputTemplate"

        ''' <summary>
        ''' Runs the UI output template worker with suppressRelogin False; exceptions pass through
        ''' unchanged.
        ''' </summary>
        Private Sub GetUIOutputTemplates(ByVal versionChanged As Boolean)
            Try
                GetUIOutputTemplates(versionChanged, False)
            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Does no work unless the "UITemplate" version changed.
        ''' </summary>
        Private Sub GetUIOutputTemplates(ByVal versionChanged As Boolean, suppressRelogin As Boolean)
            If versionChanged = True Then
                InstantiateSystemAdminCSProxyService()
                Dim userSettings As cLoginUserApplicationSetting = _loginService.GetUserApplicationSetting()
                Dim userID As String = userSettings.UserID
                Dim uiTemplateTranslator As New UIOutputTemplateDatasetTranslator
                Dim uiTemplateReadOnlyTranslator As New UIOutputTemplateReadOnlyTranslator
                _translatorService.RegisterEntityTranslator(uiTemplateTranslator)
                _translatorService.RegisterEntityTranslator(uiTemplateReadOnlyTranslator)
                ' Templates are translated into cUIOutputTemplateDatasetEntity, and only its
                ' cUIOutputTemplateReadOnlyList is cached.
                Dim uioutputTemplateEntity As TALMEBEX.UIOutputTemplateController.Interface.BusinessEntities.cUIOutputTemplateDatasetEntity = _translatorService.Translate(Of TALMEBEX.UIOutputTemplateController.Interface.BusinessEntities.cUIOutputTemplateDatasetEntity)(_systemAdminCSProxyService.GetUIOutputTemplates(suppressRelogin))

                _translatorService.RemoveEntityTranslator(uiTemplateTranslator)
                _translatorService.RemoveEntityTranslator(uiTemplateReadOnlyTranslator)

                ' Limit 5: at most seven attempts before an isolated storage or I/O error is
                ' rethrown.
                Dim catchCount As Byte = 0
                Dim tryAgain As Boolean = True
                While tryAgain = True
                    Try
                        ' Cache manager "UITemplate" matches the version key passed by both
                        ' template entry points.
                        With CacheFactory.GetCacheManager("UITemplate")
                            If (.Contains("Data")) Then
                                .Flush()
                            End If
                            .Add("Data", uioutputTemplateEntity.cUIOutputTemplateReadOnlyList)
                        End With
                        tryAgain = False
                    Catch ex As System.IO.IsolatedStorage.IsolatedStorageException
                        If catchCount > 5 Then
                            Throw
                        End If
                        catchCount = catchCount + 1
                        Thread.Sleep(2000)
                    Catch ex As System.IO.IOException
                        If catchCount > 5 Then
                            Throw
                        End If
                        catchCount = catchCount + 1
                        Thread.Sleep(2000)
                    Catch ex As Exception
                        Throw
                    End Try
                End While
            End If
        End Sub

        ''' <summary>
        ''' ClientList path; it returns whether the templates were reloaded.
        ''' </summary>
        Private Function GetUIOutputTemplates(ByVal configList As ClientList(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "UITemplate")
            GetUIOutputTemplates(versionChanged)
            Return versionChanged
        End Function

        ''' <summary>
        ''' ConcurrentBag path; it reloads with suppressRelogin True.
        ''' </summary>
        Private Function GetUIOutputTemplates(ByVal configList As ConcurrentBag(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean
            Dim versionChanged As Boolean = CheckIfVersionChanged(configList, versions, "UITemplate")
            GetUIOutputTemplates(versionChanged, True)
            Return versionChanged
        End Function

#End Region

#Region "Private Method - SignaturePadPromptPromptQuestion"
        ''' <summary>
        ''' Runs the two-argument signature pad prompt refresh with suppressRelogin False, the same
        ''' pattern as the other wrappers, and rethrows any exception unchanged.
        ''' </summary>
        Private Sub GetSignaturePadPrompts(ByVal versionChanged As Boolean)
            Try
                GetSignaturePadPrompts(versionChanged, False)
            Catch ex As Exception
                Throw
            End Try
        End Sub
#End Region

    End Class


End Namespace
