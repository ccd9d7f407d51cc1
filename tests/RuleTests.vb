Imports System.Collections.Concurrent
Imports TALMEBEX.ApplicationBlocks.Caching
Imports TALMEBEX.CacheConfigController.Interface.BusinessEntities
Imports TALMEBEX.CacheConfigController.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports Xunit

''' <summary>
''' The rules the jobs rest on: the version check and its packed local versions, the version
''' wrap, the legacy version stores, the password parameters and a config list without the key.
''' </summary>
Public Class RuleTests

    ''' <summary>
    ''' Local versions are Shorts. The low byte holds the server's version and the high byte holds
    ''' the connection marker, which is 2 (&amp;H200) in this run.
    ''' </summary>
    <Fact()> _
    Public Sub VersionCheckComparesTheLowByteAndForKeysCheckedOnStartTheConnectionMarker()
        ' Both caches are emptied and the version store starts empty, so both keys count as new.
        Dim shell As New TestShell("State", "BFPC")
        Dim service As ICacheConfigService = shell.Service
        Dim configs As ClientList(Of cCacheConfig) = service.GetCacheConfigs()
        Dim state As Short = shell.ServerVersion("State")
        Dim bfpc As Short = shell.ServerVersion("BFPC")
        Dim versions As New ConcurrentDictionary(Of String, Short)

        ' A new key is always changed; "State" is checked on start and gets the connection marker.
        Assert.True(service.GetStates(configs, versions))
        ' With a server version of 5, for example, the stored value is 5 + &H200 = 517: low byte
        ' 5, marker 2.
        Assert.Equal(state + &H200S, versions("State"))
        ' The same version under another connection marker is a change for a key checked on start.
        versions("State") = state + &H100S
        ' Marker 1 against the current marker 2 is a change, and the stored value is rewritten
        ' with marker 2.
        Assert.True(service.GetStates(configs, versions))
        Assert.Equal(state + &H200S, versions("State"))
        ' For the other keys only the low byte counts.
        versions("BFPC") = bfpc + &H700S
        ' &H700 changes only the high byte, so the low byte still matches the server and no reload
        ' happens.
        Assert.False(service.GetBFPCs(configs, versions))
        ' The ConcurrentBag overload has to follow the same rule as the ClientList overload.
        Assert.False(service.GetBFPCs(New ConcurrentBag(Of cCacheConfig)(configs), versions))
        ' A low byte one above the server's is a change, even when the marker is already 2.
        versions("BFPC") = bfpc + 1S + &H200S
        Assert.True(service.GetBFPCs(New ConcurrentBag(Of cCacheConfig)(configs), versions))
        ' The stored value goes back to the server's low byte with marker 2. It does not keep the
        ' local low byte.
        Assert.Equal(bfpc + &H200S, versions("BFPC"))
    End Sub

    <Fact()> _
    Public Sub VersionAfter255IsOne()
        Dim shell As New TestShell("Code")
        ' Both server and local versions sit at the top of the byte range, so the update has to
        ' wrap.
        shell.Configs(255, "Code")
        CacheFactory.GetCacheManager("Versions").Add("Data", New ConcurrentDictionary(Of String, Short)(New Dictionary(Of String, Short) From {{"Code", 255 + &H200S}}))

        shell.Service.UpdateCode()

        ' The version wraps from 255 to 1, skipping 0.
        Assert.Equal(CByte(1), shell.ServerVersion("Code"))
        ' The local entry follows the new server version: 1 + &H200 = 513.
        Assert.Equal(1 + &H200S, DirectCast(TestShell.Cached("Versions"), ConcurrentDictionary(Of String, Short))("Code"))
    End Sub

    <Fact()> _
    Public Sub LegacyVersionStoresAreReadBackAsShortVersions()
        ' One pass uses the older Byte store and one uses a plain Short Dictionary, not the
        ' ConcurrentDictionary the service uses.
        For Each stored As Object In {New Dictionary(Of String, Byte) From {{"Inventory", 0}}, New Dictionary(Of String, Short) From {{"Inventory", &H200S}}}
            Dim shell As New TestShell("Inventory")
            shell.Configs(0, "Inventory", "SerialInventory")
            ' The legacy store is placed after the shell has started and before the job reads it.
            CacheFactory.GetCacheManager("Versions").Add("Data", stored)

            shell.Service.GetOPCache()

            ' "Inventory" has the same low byte (0) in both forms, so it is not reloaded.
            ' "SerialInventory" is absent from the store, so it is new and is loaded.
            Assert.Null(TestShell.Cached("Inventory"))
            CacheAssert.Loaded("SerialInventory")
            Dim versions As ConcurrentDictionary(Of String, Short) = TestShell.Cached("Versions")
            ' Both forms come back as a ConcurrentDictionary of Short. The Byte 0 gains the &H200
            ' marker, and the Short &H200 stays as it is.
            Assert.Equal(&H200S, versions("Inventory"))
        Next
    End Sub

    <Fact()> _
    Public Sub PasswordParametersAreSplitOutOfTheSystemParameters()
        Dim shell As New TestShell("PasswordParams")
        Dim parameters As New Dictionary(Of String, Integer)
        ' The run is repeated with a set PairMax and with a missing one.
        For Each pairMax As Decimal? In New Decimal?() {20D, Nothing}
            shell.Write("GetSystemParmeters", New SystemParametersEntity With {.SystemParameterList = {
                New SystemParameter With {.Name = "System.PasswordMinimumNumberofUpperCharacters", .IntegerValue = 2},
                New SystemParameter With {.Name = "System.PasswordNumberofDaysBeforeExpires"},
                New SystemParameter With {.Name = "System.PasswordNumberofCharacters", .PairMin = 8, .PairMax = pairMax},
                New SystemParameter With {.Name = "System.Other", .IntegerValue = 5}}})

            shell.Service.UpdateSystemParam()

            parameters = TestShell.Cached("PasswordParams")
            Assert.Equal(2, parameters("System.PasswordMinimumNumberofUpperCharacters"))
            ' A parameter without an IntegerValue is stored as 0.
            Assert.Equal(0, parameters("System.PasswordNumberofDaysBeforeExpires"))
            ' "PasswordNumberofCharacters" is split into a Minimum entry taken from PairMin and a
            ' Maximum entry taken from PairMax.
            Assert.Equal(8, parameters("System.PasswordMinimumNumberofCharacters"))
            Assert.Equal(If(pairMax, 0), parameters("System.PasswordMaximumNumberofCharacters"))
            ' The four password entries are all that is kept. "System.Other" and the unsplit
            ' "NumberofCharacters" name are left out.
            Assert.Equal(4, parameters.Count)
        Next
    End Sub

    <Fact()> _
    Public Sub AKeyMissingFromTheConfigsLoadsNothing()
        Dim shell As New TestShell("State", "AptDetail")
        ' The server lists only "Code", so neither "State" nor the appointment key appears among
        ' the configs.
        shell.Configs(1, "Code")
        Dim versions As New ConcurrentDictionary(Of String, Short)

        ' A key absent from the configs is reported unchanged and adds nothing to the version
        ' store.
        Assert.False(shell.Service.GetStates(shell.Service.GetCacheConfigs(), versions))
        shell.Service.GetWICAppointmentCache()

        Assert.Empty(versions)
        Assert.Null(TestShell.Cached("State"))
        Assert.Null(TestShell.Cached("AptDetail"))
    End Sub

    <Fact()> _
    Public Sub ADamagedCacheFileIsFlushedAndReloaded()
        ' A failed write leaves the "SerialInventory" file damaged for the next start.
        Dim shell As New TestShell("SerialInventory")
        ' The write itself is expected to throw.
        Assert.ThrowsAny(Of Exception)(Sub() CacheFactory.GetCacheManager("SerialInventory").Add("Data", New RestartedProgram()))

        Try
            ' A fresh application domain starts from the damaged store and has to end with a
            ' collection loaded under "SerialInventory".
            Assert.True(RestartedProgram.Run(Function(program) program.ReloadsSerializedInventory()))
        Finally
            ' The store is flushed even when the assertion fails, so the damaged file does not
            ' reach later tests.
            CacheFactory.GetCacheManager("SerialInventory").Flush()
        End Try
    End Sub

End Class
