' Stand-in replacement for the Composite UI Application Block (CAB), written for this project
' from its callers in src/. Only the members the module calls, and what they need to work.

Namespace Microsoft.Practices.CompositeUI.EventBroker

    ''' <summary>
    ''' Marks an event whose raising, on an object built by a WorkItem, fires the named topic.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Event)> _
    Public NotInheritable Class EventPublicationAttribute
        Inherits Attribute

#Region " Member Variables "
        Private ReadOnly _topic As String
        Private ReadOnly _scope As PublicationScope
#End Region

#Region " Constructors "
        Public Sub New(ByVal topic As String, ByVal scope As PublicationScope)
            Me._topic = topic
            Me._scope = scope
        End Sub
#End Region

#Region " Properties "
        Public ReadOnly Property Topic() As String
            Get
                Return Me._topic
            End Get
        End Property

        Public ReadOnly Property Scope() As PublicationScope
            Get
                Return Me._scope
            End Get
        End Property
#End Region

    End Class

End Namespace
