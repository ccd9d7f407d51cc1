Imports System.Collections.Concurrent
Imports System.Configuration
Imports System.IO
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports TALMEBEX.ApplicationBlocks.Caching
Imports TALMEBEX.CacheConfigController
Imports TALMEBEX.CacheConfigController.Interface.BusinessEntities
Imports TALMEBEX.CacheConfigController.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.Services
Imports TALMEBEX.Stubs

''' <summary>
''' The start: does the CAB shell's part (root WorkItem, the services the shell and the other
''' modules add, sign-in, loading the module), runs the job named on the command line and prints
''' what the caches it touched hold.
''' Usage: TALMEBEX.Example.exe [--data folder] (Member [arguments] | fire Topic)
''' </summary>
Public Module Program

    ''' <summary>
    ''' These are the cache names Snapshot opens. For each name, every key in the key list is
    ''' checked, so a snapshot makes names times keys Contains calls.
    ''' </summary>
    Private ReadOnly CacheNames As String() = ("Agency AptDetail BFPC BFPCDoc BWRisk CDC CardReader ClaimErrorCode ClassTitle Code Competency DP EBTMessage " &
        "Educators Errors FFId FMNP FoodRule HCReason IG Institution Interview Inventory Nutrition Organization PG PGMinMax PGWeight PGWtGeo " &
        "PasswordParams PrStandard PrgType ProfileFallback Risk SerialInventory Signature State Survey SystemParam TS TSActType UIImage UITemplate " &
        "User UserRole UserSetting VendorStatus Versions WaitList ZipCode FirstNames LastNames Extensions DnQCodes NutritionRiskFactorTypes " &
        "NutritionRiskDetailCodes MoveOutReasons DeniedFreeFormReasons Nutrients QuantityUnits FPLevels PregnancyStatuses NutritionSessionValidState " &
        "FMSessionValidState VMSessionValidState AgencyTypes VendorEvaluator").Split(" "c)
    ''' <summary>
    ''' These item keys are looked up in every cache. Main appends the signed-in user's id, so
    ''' user-keyed entries are compared too.
    ''' </summary>
    Private ReadOnly ItemKeys As String() = "Data Version Category DetailProduct FoodRule InvalidDP ModelRx Product Profile Status WICFormulaLevel".Split(" "c)

    ''' <summary>
    ''' Returns 0 when the job finishes. Any exception is written to standard error and the method
    ''' returns 1.
    ''' </summary>
    Public Function Main(ByVal args As String()) As Integer
        Try
            Dim arguments As New List(Of String)(args)
            Dim dataFolder As String = ConfigurationManager.AppSettings("DataFolder")
            ' "--data" is honoured only as the very first argument and only with a value after it.
            ' A lone "--data" is left in place and treated as the member name.
            If arguments.Count > 1 AndAlso arguments(0) = "--data" Then
                dataFolder = arguments(1)
                arguments.RemoveRange(0, 2)
            End If
            ' This check runs after the optional "--data" pair is removed, so "--data folder" on
            ' its own is rejected here.
            If arguments.Count = 0 Then
                Throw New ArgumentException("Name an ICacheConfigService member, or 'fire' and an event topic.")
            End If
            ' Path.Combine returns an absolute folder unchanged and resolves a relative one
            ' against the executable's folder. For example, "Data" becomes BaseDirectory\Data.
            dataFolder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, dataFolder)
            Dim userId As String = ConfigurationManager.AppSettings("UserId")

            ' Boolean.Parse accepts only "True" or "False", ignoring case. A missing or other
            ' value throws, and the outer Catch turns that into exit code 1.
            Dim root As WorkItem = Start(dataFolder, userId, Boolean.Parse(ConfigurationManager.AppSettings("DisconnectedLogin")))
            ' The True argument makes the lookup throw if the service was never added. This
            ' returns the same ServerProxy instance that Start registered under this interface.
            Dim server As ServerProxy = root.Services.Get(Of FoodManagementProxyService.IFoodManagementProxyService)(True)
            Dim service As ICacheConfigService = root.Services.Get(Of ICacheConfigService)(True)

            Dim keys As New List(Of String)(ItemKeys)
            keys.Add(userId)
            ' The baseline is taken after sign-in and module loading but before the job. Only
            ' changes made by the job, or by background loads still running, show up in the
            ' comparison.
            Dim before As Dictionary(Of String, Object) = Snapshot(keys)
            ' In fire mode the topic name is arguments(1). If no topic follows "fire", indexing it
            ' throws and the run ends with exit code 1.
            If arguments(0) = "fire" Then
                Dim e As System.EventArgs = System.EventArgs.Empty
                ' Only this topic gets a real payload, the detail-product set for argument 1 from
                ' the server. Any other topic is fired with EventArgs.Empty.
                If arguments(1) = "DetailProductsAvailable" Then
                    ' Another module publishes the detail products it loaded.
                    e = New TALMEBEX.Infrastructure.Interface.EventArgs(Of TALMEBEX.Services.FoodManagement.BusinessObjects.DetailProductReadOnlyDatasetEntity)(server.GetDetailProductsReadOnly(1))
                End If
                ' Fired with no sender and global scope, so subscribers in every WorkItem receive
                ' it.
                root.EventTopics(arguments(1)).Fire(Nothing, e, root, PublicationScope.Global)
            Else
                Dim result As Object = Run(service, arguments)
                ' A Sub returns Nothing from Invoke, so nothing is printed for it.
                If result IsNot Nothing Then
                    Console.WriteLine("{0} returned {1}", arguments(0), result)
                End If
            End If
            ' Lets the loads that the job started in the background finish.
            Threading.Thread.Sleep(1000)
            ' DetailProduct is read from the root WorkItem's items and must be an ICollection for
            ' the count to work.
            If root.Items.Contains("DetailProduct") Then
                Console.WriteLine("WorkItem item DetailProduct: {0} items", DirectCast(root.Items("DetailProduct"), ICollection).Count)
            End If

            ' What the caches the job touched hold.
            Dim after As Dictionary(Of String, Object) = Snapshot(keys)
            ' Values are compared with Object.Equals, which is a reference test for types that
            ' don't override Equals. An entry reloaded into a new but equal-looking list is
            ' therefore reported, and a key that appeared only after the job compares against
            ' Nothing and is reported too.
            For Each entry As KeyValuePair(Of String, Object) In after
                Dim previous As Object = Nothing
                before.TryGetValue(entry.Key, previous)
                If Not Object.Equals(entry.Value, previous) Then
                    Console.WriteLine("{0}: {1}", entry.Key, Describe(entry.Value))
                End If
            Next
            ' Keys that held data before the job but are gone afterwards are reported as flushed.
            For Each entry As KeyValuePair(Of String, Object) In before
                If Not after.ContainsKey(entry.Key) Then
                    Console.WriteLine("{0}: flushed", entry.Key)
                End If
            Next
            Return 0
        Catch ex As Exception
            Console.Error.WriteLine(ex)
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' The shell's part: the root WorkItem with what the shell and the other modules add to it,
    ''' the user signed in, and the module loaded.
    ''' </summary>
    Public Function Start(ByVal dataFolder As String, ByVal userId As String, ByVal disconnectedLogin As Boolean) As WorkItem
        ' What the shell and the other modules add to the root WorkItem.
        Dim root As New WorkItem()
        ' One ServerProxy built on the data folder is registered under six proxy interfaces. Every
        ' proxy lookup therefore shares one instance and one data source.
        Dim server As New ServerProxy(dataFolder)
        root.Services.Add(Of IEntityTranslatorService)(New EntityTranslatorService())
        root.Services.Add(Of SystemAdminProxyService.ISystemAdminProxyService)(server)
        root.Services.Add(Of SystemAdminCSProxyService.ISystemAdminClinicService)(server)
        root.Services.Add(Of SystemAdminVMProxyService.ISystemAdminVMProxyService)(server)
        root.Services.Add(Of SystemAdminOPProxyService.ISystemAdminOPProxyService)(server)
        root.Services.Add(Of SystemAdminSchedulerProxyService.ISystemAdminSchedulerProxyService)(server)
        root.Services.Add(Of FoodManagementProxyService.IFoodManagementProxyService)(server)
        ' Sign-in happens before the login service is added and before the module loads, so the
        ' module sees a user who is already signed in.
        Dim login As New LoginService(userId, disconnectedLogin)
        login.SignIn(dataFolder)
        root.Services.Add(Of LoginController.Interface.Services.ILoginService)(login)
        root.Services.Add(Of VendorManagementController.Interface.Services.IVendorService)(New VendorService())
        root.Services.Add(Of LAClinicCountiesController.Interface.Services.ILocalAgencyService)(New LocalAgencyService())
        root.Services.Add(Of SystemParameterController.Interface.Services.ISystemParameterService)(New SystemParameterService())

        ' The shell loads the module.
        Dim moduleInit As ModuleInitializer = root.Items.AddNew(Of ModuleInitializer)()
        moduleInit.AddServices()
        moduleInit.Load()
        Return root
    End Function

    ''' <summary>
    ''' Calls the service member of that name, with arguments built for its parameters: the
    ''' server's cache configs for a config list, a new version dictionary, and the command line's
    ''' values for the rest.
    ''' </summary>
    Private Function Run(ByVal service As ICacheConfigService, ByVal arguments As List(Of String)) As Object
        ' GetMethods on an interface type returns only that interface's own members, not those of
        ' interfaces it inherits. First takes the first overload with a matching name and throws
        ' if none matches.
        Dim method As Reflection.MethodInfo = GetType(ICacheConfigService).GetMethods().First(Function(m) m.Name = arguments(0))
        Dim values As New List(Of Object)
        ' This is the position of the next command-line value. It starts at 1 because arguments(0)
        ' is the member name, and it advances only for parameters filled from the command line.
        Dim index As Integer = 1
        For Each parameter As Reflection.ParameterInfo In method.GetParameters()
            Dim type As Type = parameter.ParameterType
            ' The list and bag parameters are filled with the configs the service returns. The
            ' version dictionary, the user settings and the event args are new or empty objects,
            ' so none of them uses a command-line value.
            If type Is GetType(ClientList(Of cCacheConfig)) Then
                values.Add(service.GetCacheConfigs())
            ElseIf type Is GetType(ConcurrentBag(Of cCacheConfig)) Then
                values.Add(New ConcurrentBag(Of cCacheConfig)(service.GetCacheConfigs()))
            ElseIf type Is GetType(ConcurrentDictionary(Of String, Short)) Then
                values.Add(New ConcurrentDictionary(Of String, Short)())
            ElseIf type Is GetType(cUserSettings) Then
                values.Add(New cUserSettings())
            ElseIf type Is GetType(System.EventArgs) Then
                values.Add(System.EventArgs.Empty)
            ElseIf type Is GetType(Object) Then
                values.Add(Nothing)
            Else
                ' Convert.ChangeType parses with the current culture, so "5" becomes 5 for an
                ' Integer parameter. A missing value throws when indexing, and a target type such
                ' as Guid, which does not implement IConvertible, throws InvalidCastException.
                values.Add(Convert.ChangeType(arguments(index), type))
                index += 1
            End If
        Next
        ' Any exception thrown by the member arrives wrapped in a TargetInvocationException, which
        ' Main prints as a whole.
        Return method.Invoke(service, values.ToArray())
    End Function

    ''' <summary>
    ''' Keys are stored as "cache / key", for example "Code / Data". If the user id equals one of
    ''' the item keys, the second Add throws for the duplicate entry.
    ''' </summary>
    Private Function Snapshot(ByVal keys As List(Of String)) As Dictionary(Of String, Object)
        Dim result As New Dictionary(Of String, Object)
        For Each name As String In CacheNames
            Dim manager As CacheManager = CacheFactory.GetCacheManager(name)
            For Each key As String In keys
                If manager.Contains(key) Then
                    ' The cached object itself is stored, not a copy, which is why Main's
                    ' comparison sees reference changes.
                    result.Add(name & " / " & key, manager.GetData(key))
                End If
            Next
        Next
        Return result
    End Function

    ''' <summary>
    ''' A collection is shown by its count, for example "12 items". Anything else is shown as its
    ''' text and type name, which requires a value that is not Nothing, since GetType is called on
    ''' it.
    ''' </summary>
    Private Function Describe(ByVal value As Object) As String
        If TypeOf value Is ICollection Then
            Return DirectCast(value, ICollection).Count & " items"
        End If
        Return String.Format("{0} ({1})", value, value.GetType().Name)
    End Function

End Module
