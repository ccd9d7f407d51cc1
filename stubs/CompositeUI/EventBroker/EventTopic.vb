' Stand-in replacement for the Composite UI Application Block (CAB), written for this project
' from its callers in src/. Only the members the module calls, and what they need to work.

Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports System.Threading.Tasks

Namespace Microsoft.Practices.CompositeUI.EventBroker

    ''' <summary>
    ''' One named topic of the event broker: firing it calls every subscribed method, each on the
    ''' thread its subscription asks for.
    ''' </summary>
    Public Class EventTopic

#Region " Member Variables "
        Private ReadOnly _name As String
        Private ReadOnly _subscriptions As New List(Of Subscription)
#End Region

#Region " Constructors "
        Friend Sub New(ByVal name As String)
            Me._name = name
        End Sub
#End Region

#Region " Properties "
        Public ReadOnly Property Name() As String
            Get
                Return Me._name
            End Get
        End Property
#End Region

#Region " Methods "
        ''' <summary>
        ''' Calls the subscribers that scope reaches from workItem, in the order they subscribed.
        ''' Publisher and UserInterface subscribers have returned when this returns; Background
        ''' ones may still be running.
        ''' </summary>
        Public Sub Fire(ByVal sender As Object, ByVal e As EventArgs, ByVal workItem As WorkItem, ByVal scope As PublicationScope)
            Dim targets As Subscription()
            SyncLock Me._subscriptions
                targets = Me._subscriptions.ToArray()
            End SyncLock
            For Each target As Subscription In targets
                If scope = PublicationScope.Global OrElse target.WorkItem Is workItem Then
                    target.Dispatch(sender, e)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Subscribes method of target. A UserInterface subscription keeps the
        ''' SynchronizationContext current now, on the thread that builds target.
        ''' </summary>
        Friend Sub AddSubscription(ByVal target As Object, ByVal method As MethodInfo, ByVal thread As ThreadOption, ByVal workItem As WorkItem)
            Dim subscription As New Subscription(target, method, thread, SynchronizationContext.Current, workItem)
            SyncLock Me._subscriptions
                Me._subscriptions.Add(subscription)
            End SyncLock
        End Sub

        ''' <summary>
        ''' Adds a handler to publisher's event that fires this topic with the event's sender and
        ''' arguments.
        ''' </summary>
        Friend Sub AddPublication(ByVal publisher As Object, ByVal publishedEvent As EventInfo, ByVal scope As PublicationScope, ByVal workItem As WorkItem)
            Dim relay As New PublicationRelay(Me, workItem, scope)
            Dim relayMethod As MethodInfo = GetType(PublicationRelay).GetMethod("OnEventRaised")
            publishedEvent.AddEventHandler(publisher, [Delegate].CreateDelegate(publishedEvent.EventHandlerType, relay, relayMethod))
        End Sub
#End Region

#Region " Nested Types "
        ''' <summary>
        ''' One subscribed method and where to call it.
        ''' </summary>
        Private NotInheritable Class Subscription
            Private ReadOnly _target As Object
            Private ReadOnly _method As MethodInfo
            Private ReadOnly _thread As ThreadOption
            Private ReadOnly _context As SynchronizationContext
            Private ReadOnly _workItem As WorkItem

            Public Sub New(ByVal target As Object, ByVal method As MethodInfo, ByVal thread As ThreadOption, ByVal context As SynchronizationContext, ByVal workItem As WorkItem)
                Me._target = target
                Me._method = method
                Me._thread = thread
                Me._context = context
                Me._workItem = workItem
            End Sub

            Public ReadOnly Property WorkItem() As WorkItem
                Get
                    Return Me._workItem
                End Get
            End Property

            Public Sub Dispatch(ByVal sender As Object, ByVal e As EventArgs)
                Select Case Me._thread
                    Case ThreadOption.Background
                        Task.Run(Sub() Me.Invoke(sender, e))
                    Case ThreadOption.UserInterface
                        If Me._context Is Nothing OrElse Me._context Is SynchronizationContext.Current Then
                            Me.Invoke(sender, e)
                        Else
                            Me._context.Send(Sub(state) Me.Invoke(sender, e), Nothing)
                        End If
                    Case Else
                        Me.Invoke(sender, e)
                End Select
            End Sub

            ''' <summary>
            ''' Calls the method and lets its own exception, not the reflection wrapper, propagate.
            ''' </summary>
            Private Sub Invoke(ByVal sender As Object, ByVal e As EventArgs)
                Try
                    Me._method.Invoke(Me._target, New Object() {sender, e})
                Catch ex As TargetInvocationException
                    ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
                End Try
            End Sub
        End Class

        ''' <summary>
        ''' The handler added to a published event; it fires the topic.
        ''' </summary>
        Private NotInheritable Class PublicationRelay
            Private ReadOnly _topic As EventTopic
            Private ReadOnly _workItem As WorkItem
            Private ReadOnly _scope As PublicationScope

            Public Sub New(ByVal topic As EventTopic, ByVal workItem As WorkItem, ByVal scope As PublicationScope)
                Me._topic = topic
                Me._workItem = workItem
                Me._scope = scope
            End Sub

            Public Sub OnEventRaised(ByVal sender As Object, ByVal e As EventArgs)
                Me._topic.Fire(sender, e, Me._workItem, Me._scope)
            End Sub
        End Class
#End Region

    End Class

End Namespace
