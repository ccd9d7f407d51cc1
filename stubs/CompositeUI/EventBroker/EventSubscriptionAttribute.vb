' Stand-in replacement for the Composite UI Application Block (CAB), written for this project
' from its callers in src/. Only the members the module calls, and what they need to work.

Namespace Microsoft.Practices.CompositeUI.EventBroker

    ''' <summary>
    ''' Marks a method (sender As Object, e As an EventArgs type) that the named topic calls when
    ''' it fires, for an object built by a WorkItem.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Method)> _
    Public NotInheritable Class EventSubscriptionAttribute
        Inherits Attribute

#Region " Member Variables "
        Private ReadOnly _topic As String
        Private _thread As ThreadOption = ThreadOption.Publisher
#End Region

#Region " Constructors "
        Public Sub New(ByVal topic As String)
            Me._topic = topic
        End Sub
#End Region

#Region " Properties "
        Public ReadOnly Property Topic() As String
            Get
                Return Me._topic
            End Get
        End Property

        ''' <summary>
        ''' The thread the method is called on; Publisher when not set.
        ''' </summary>
        Public Property Thread() As ThreadOption
            Get
                Return Me._thread
            End Get
            Set(ByVal value As ThreadOption)
                Me._thread = value
            End Set
        End Property
#End Region

    End Class

End Namespace
