' Stand-in replacement for the Composite UI Application Block (CAB), written for this project
' from its callers in src/. Only the members the module calls, and what they need to work.

Namespace Microsoft.Practices.CompositeUI.Collections

    ''' <summary>
    ''' Services of a WorkItem by the type they are registered as. Safe to use from several threads
    ''' at once.
    ''' </summary>
    Public Class ServiceCollection

#Region " Member Variables "
        Private ReadOnly _workItem As WorkItem
        Private ReadOnly _lock As New Object
        Private ReadOnly _services As New Dictionary(Of Type, Object)
        ''' <summary>
        ''' Registered type to the type built for it on its first Get.
        ''' </summary>
        Private ReadOnly _onDemand As New Dictionary(Of Type, Type)
#End Region

#Region " Constructors "
        Friend Sub New(ByVal workItem As WorkItem)
            Me._workItem = workItem
        End Sub
#End Region

#Region " Methods "
        ''' <summary>
        ''' Registers serviceInstance as TService; a type already registered throws ArgumentException.
        ''' </summary>
        Public Sub Add(Of TService)(ByVal serviceInstance As TService)
            SyncLock Me._lock
                Me._services.Add(GetType(TService), serviceInstance)
            End SyncLock
        End Sub

        ''' <summary>
        ''' Registers TService as TRegisterAs without building it. The first Get of TRegisterAs
        ''' builds one TService in the WorkItem, which then stays registered.
        ''' </summary>
        Public Sub AddOnDemand(Of TService As TRegisterAs, TRegisterAs)()
            SyncLock Me._lock
                Me._onDemand.Add(GetType(TRegisterAs), GetType(TService))
            End SyncLock
        End Sub

        ''' <summary>
        ''' The service registered as TService. When there is none this throws if ensureExists is
        ''' True and returns Nothing otherwise.
        ''' </summary>
        Public Function [Get](Of TService)(ByVal ensureExists As Boolean) As TService
            Return DirectCast(Me.Get(GetType(TService), ensureExists), TService)
        End Function

        Friend Function [Get](ByVal serviceType As Type, ByVal ensureExists As Boolean) As Object
            ' The lock is held while an on-demand service is built, so parallel first Gets build
            ' it once. Its own dependencies are resolved on the same thread, which may re-enter.
            SyncLock Me._lock
                Dim service As Object = Nothing
                If Me._services.TryGetValue(serviceType, service) Then
                    Return service
                End If
                Dim typeToBuild As Type = Nothing
                If Me._onDemand.TryGetValue(serviceType, typeToBuild) Then
                    service = Me._workItem.Build(typeToBuild)
                    Me._onDemand.Remove(serviceType)
                    Me._services.Add(serviceType, service)
                    Return service
                End If
            End SyncLock
            If ensureExists Then
                Throw New InvalidOperationException("Service " & serviceType.FullName & " is not registered.")
            End If
            Return Nothing
        End Function
#End Region

    End Class

End Namespace
