' Stand-in replacement for the Composite UI Application Block (CAB), written for this project
' from its callers in src/. Only the members the module calls, and what they need to work.

Imports System.Reflection
Imports Microsoft.Practices.CompositeUI.Collections
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.ObjectBuilder

Namespace Microsoft.Practices.CompositeUI

    ''' <summary>
    ''' Holds items, services and event topics, and builds objects with their dependencies taken
    ''' from them.
    ''' </summary>
    Public Class WorkItem

#Region " Member Variables "
        Private ReadOnly _items As ManagedObjectCollection(Of Object)
        Private ReadOnly _services As ServiceCollection
        Private ReadOnly _eventTopics As New EventTopicCollection()
#End Region

#Region " Constructors "
        Public Sub New()
            Me._items = New ManagedObjectCollection(Of Object)(Me)
            Me._services = New ServiceCollection(Me)
        End Sub
#End Region

#Region " Properties "
        ''' <summary>
        ''' The root of the WorkItem chain. Nothing here creates child WorkItems, so every WorkItem
        ''' is a root and this is the WorkItem itself.
        ''' </summary>
        Public ReadOnly Property RootWorkItem() As WorkItem
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property Items() As ManagedObjectCollection(Of Object)
            Get
                Return Me._items
            End Get
        End Property

        Public ReadOnly Property Services() As ServiceCollection
            Get
                Return Me._services
            End Get
        End Property

        Public ReadOnly Property EventTopics() As EventTopicCollection
            Get
                Return Me._eventTopics
            End Get
        End Property
#End Region

#Region " Building "
        ''' <summary>
        ''' Creates typeToBuild through its InjectionConstructor (else its parameterless one),
        ''' sets its ServiceDependency properties, then joins its EventSubscription methods and
        ''' EventPublication events to this WorkItem's event topics.
        ''' </summary>
        Friend Function Build(ByVal typeToBuild As Type) As Object
            Dim constructor As ConstructorInfo = typeToBuild.GetConstructors().FirstOrDefault( _
                Function(c) c.IsDefined(GetType(InjectionConstructorAttribute), False))
            If constructor Is Nothing Then
                constructor = typeToBuild.GetConstructor(Type.EmptyTypes)
            End If
            If constructor Is Nothing Then
                Throw New MissingMethodException(typeToBuild.FullName, ".ctor")
            End If

            Dim arguments As Object() = (From parameter In constructor.GetParameters()
                                         Select If(parameter.IsDefined(GetType(ServiceDependencyAttribute), False),
                                                   Me.GetDependency(parameter.ParameterType), Nothing)).ToArray()
            Dim instance As Object = constructor.Invoke(arguments)

            Const members As BindingFlags = BindingFlags.Public Or BindingFlags.Instance
            For Each dependency As PropertyInfo In typeToBuild.GetProperties(members)
                If dependency.CanWrite AndAlso dependency.IsDefined(GetType(ServiceDependencyAttribute), True) Then
                    dependency.SetValue(instance, Me.GetDependency(dependency.PropertyType), Nothing)
                End If
            Next

            For Each method As MethodInfo In typeToBuild.GetMethods(members)
                For Each subscription As EventSubscriptionAttribute In method.GetCustomAttributes(GetType(EventSubscriptionAttribute), True)
                    Me._eventTopics(subscription.Topic).AddSubscription(instance, method, subscription.Thread, Me)
                Next
            Next

            For Each published As EventInfo In typeToBuild.GetEvents(members)
                For Each publication As EventPublicationAttribute In published.GetCustomAttributes(GetType(EventPublicationAttribute), True)
                    Me._eventTopics(publication.Topic).AddPublication(instance, published, publication.Scope, Me)
                Next
            Next

            Return instance
        End Function

        ''' <summary>
        ''' This WorkItem for a WorkItem dependency, else the service of that type (which must exist).
        ''' </summary>
        Private Function GetDependency(ByVal dependencyType As Type) As Object
            If dependencyType Is GetType(WorkItem) Then
                Return Me
            End If
            Return Me._services.Get(dependencyType, True)
        End Function
#End Region

    End Class

End Namespace
