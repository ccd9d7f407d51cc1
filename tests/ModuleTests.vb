Imports TALMEBEX.CacheConfigController.Interface.Services
Imports TALMEBEX.CacheConfigController.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports Xunit

''' <summary>
''' Each test starts the module through TestShell, which copies the shipped data set into a fresh
''' temporary folder, empties the "Versions" cache and the named caches, and takes the service from
''' the root WorkItem.
''' </summary>
Public Class ModuleTests

    <Fact()> _
    Public Sub ModuleStartBuildsTheServiceOnceWithItsDependencies()
        Dim shell As New TestShell()
        ' The configs file is written after the shell has started, so the assertion below passes
        ' only if the configs are read from the data file when GetCacheConfigs is called.
        shell.Configs(4, "Code", "Errors")

        Dim service As ICacheConfigService = shell.Service

        Assert.IsType(Of CacheConfigService)(service)
        ' Get with True requires the service to be registered, so a missing registration fails
        ' here rather than returning Nothing.
        Assert.Same(service, shell.Root.Services.Get(Of ICacheConfigService)(True))
        ' The root WorkItem, the translator service and the proxy it hands in are all used here.
        Assert.Equal({"Code", "Errors"}, service.GetCacheConfigs().Select(Function(c) c.CacheKey).ToArray())
    End Sub

    <Fact()> _
    Public Sub UserSettingsAreKeptPerUserAndSurviveANewRootWorkItem()
        ' Only this shell empties "UserSetting", so both users start without settings.
        Dim first As New TestShell("UserSetting")
        Dim mine As New cUserSettings()
        Dim yours As New cUserSettings()
        first.Service.UpdateUserSettings("me", mine)
        first.Service.UpdateUserSettings("you", yours)
        ' Updating the same user again with the same object must leave one entry, not fail as a
        ' duplicate.
        first.Service.UpdateUserSettings("me", mine)

        ' This shell empties no named cache, so whatever the first shell stored under
        ' "UserSetting" has to survive the new root WorkItem.
        Dim second As New TestShell()

        Assert.Same(mine, second.Service.GetUserSettings("me"))
        Assert.Same(yours, second.Service.GetUserSettings("you"))
        ' An unknown user gives Nothing rather than an exception.
        Assert.Null(second.Service.GetUserSettings("nobody"))
        ' A restarted program reads them back from isolated storage.
        Assert.Equal({True, True, False}, RestartedProgram.Run(Function(program) program.HasUserSettings("me", "you", "nobody")))
    End Sub

End Class
