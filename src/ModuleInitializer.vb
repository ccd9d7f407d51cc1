' Sets up this module in the composite UI host. The root WorkItem is injected into the constructor
' and kept. AddServices then registers the cache-configuration service before the base class adds
' its own services.
Imports TALMEBEX.CacheConfigController.Interface.Services
Imports TALMEBEX.CacheConfigController.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Library
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.Services
Imports Microsoft.Practices.ObjectBuilder
Imports TALMEBEX.CacheConfigController.EntityTranslators
Imports TALMEBEX.Services.SystemAdministration
Imports TALMEBEX.WaitListController
Imports TALMEBEX.WicAppointmentDetailsController
Imports TALMEBEX.Infrastructure.Interface

Public Class ModuleInitializer
    Inherits Microsoft.Practices.CompositeUI.ModuleInit
    Private _rootWorkItem As WorkItem


    <InjectionConstructor()> _
    Public Sub New( _
       <ServiceDependency()> ByVal rootWorkItem As WorkItem)

        Me._rootWorkItem = rootWorkItem
    End Sub

    Public Overrides Sub Load()

        MyBase.Load()


    End Sub


    Public Overrides Sub AddServices()

        ' The service is registered under ICacheConfigService on demand, so an instance is created
        ' only when it is first requested from the root WorkItem.
        Me._rootWorkItem.Services.AddOnDemand(Of CacheConfigService, ICacheConfigService)()

        MyBase.AddServices()
    End Sub

End Class
