Imports System.IO
Imports System.Xml.Serialization
Imports Microsoft.Practices.CompositeUI
Imports TALMEBEX.ApplicationBlocks.Caching
Imports TALMEBEX.CacheConfigController.Interface.Services
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.Example
Imports TALMEBEX.Stubs

''' <summary>
''' Starts the module as the program does, on a data folder of the test's own: a copy of the
''' shipped data set, which the test changes as it needs.
''' </summary>
Public Class TestShell
    Public Const UserId As String = "jdoe"

    Public ReadOnly DataFolder As String = Path.Combine(Path.GetTempPath(), "talmebex-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Root As WorkItem
    Public ReadOnly Server As ServerProxy
    Public ReadOnly Vendors As VendorService
    Public ReadOnly Service As ICacheConfigService

    ''' <summary>
    ''' Empties the version store and the named caches, so every key counts as changed, then starts
    ''' as the program does.
    ''' </summary>
    Public Sub New(ByVal ParamArray cachesToFlush As String())
        Directory.CreateDirectory(Me.DataFolder)
        For Each file As String In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data"))
            IO.File.Copy(file, Path.Combine(Me.DataFolder, Path.GetFileName(file)))
        Next
        CacheFactory.GetCacheManager("Versions").Flush()
        For Each name As String In cachesToFlush
            CacheFactory.GetCacheManager(name).Flush()
        Next
        Me.Root = Program.Start(Me.DataFolder, UserId, False)
        Me.Server = Me.Root.Services.Get(Of SystemAdminProxyService.ISystemAdminProxyService)(True)
        Me.Vendors = Me.Root.Services.Get(Of VendorManagementController.Interface.Services.IVendorService)(True)
        Me.Service = Me.Root.Services.Get(Of ICacheConfigService)(True)
    End Sub

    ''' <summary>
    ''' Writes the data file the server replacement reads for a call.
    ''' </summary>
    Public Sub Write(ByVal methodName As String, ByVal value As Object)
        Using stream As New FileStream(Path.Combine(Me.DataFolder, methodName & ".xml"), FileMode.Create)
            Dim serializer As New XmlSerializer(value.GetType())
            serializer.Serialize(stream, value)
        End Using
    End Sub

    ''' <summary>
    ''' Writes the server's cache configs: each key at the version given, none checked on start.
    ''' </summary>
    Public Sub Configs(ByVal version As Byte, ByVal ParamArray keys As String())
        Me.Write("GetCacheConfigs", New CacheConfigDatasetEntity With {
            .CacheConfigList = keys.Select(Function(k) New CacheConfig With {.ID = Guid.NewGuid(), .CacheKey = k, .CCVersionNr = version}).ToArray()})
    End Sub

    ''' <summary>
    ''' The server's version of a key, as the data file now holds it.
    ''' </summary>
    Public Function ServerVersion(ByVal key As String) As Byte
        Return Me.Server.GetCacheConfigs().CacheConfigList.Single(Function(c) c.CacheKey = key).CCVersionNr
    End Function

    Public Shared Function Cached(ByVal cacheName As String, Optional ByVal key As String = "Data") As Object
        Return CacheFactory.GetCacheManager(cacheName).GetData(key)
    End Function
End Class

''' <summary>
''' The module in another application domain, whose caches start from isolated storage as after a
''' restart of the program.
''' </summary>
Public Class RestartedProgram
    Inherits MarshalByRefObject

    Public Shared Function Run(Of T)(ByVal job As Func(Of RestartedProgram, T)) As T
        Dim domain As AppDomain = AppDomain.CreateDomain("restart", Nothing, AppDomain.CurrentDomain.SetupInformation)
        Try
            Return job(DirectCast(domain.CreateInstanceAndUnwrap(GetType(RestartedProgram).Assembly.FullName, GetType(RestartedProgram).FullName), RestartedProgram))
        Finally
            AppDomain.Unload(domain)
        End Try
    End Function

    Public Function HasUserSettings(ByVal ParamArray userIds As String()) As Boolean()
        Dim shell As New TestShell()
        Return userIds.Select(Function(id) shell.Service.GetUserSettings(id) IsNot Nothing).ToArray()
    End Function

    Public Function ReloadsSerializedInventory() As Boolean
        Dim shell As New TestShell()
        shell.Service.UpdateSerializedInventoryItem()
        Return TypeOf TestShell.Cached("SerialInventory") Is ICollection
    End Function
End Class

''' <summary>
''' Assertions on what the caches hold.
''' </summary>
Public Module CacheAssert
    ''' <summary>
    ''' Each named cache holds a non-empty list under "Data".
    ''' </summary>
    Public Sub Loaded(ByVal ParamArray cacheNames As String())
        For Each name As String In cacheNames
            Dim data As ICollection = TryCast(TestShell.Cached(name), ICollection)
            Xunit.Assert.True(data IsNot Nothing AndAlso data.Count > 0, name & " was not loaded")
        Next
    End Sub

    Public Function Count(ByVal cacheName As String) As Integer
        Return DirectCast(TestShell.Cached(cacheName), ICollection).Count
    End Function
End Module
