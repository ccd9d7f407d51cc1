' Stand-in replacement for the Composite UI Application Block (CAB), written for this project
' from its callers in src/. Only the members the module calls, and what they need to work.

Namespace Microsoft.Practices.CompositeUI.EventBroker

    ''' <summary>
    ''' The thread on which a subscriber is called when its topic fires.
    ''' </summary>
    Public Enum ThreadOption
        ''' <summary>Synchronously, on the thread that fires the topic.</summary>
        Publisher
        ''' <summary>On a thread-pool thread; firing does not wait for it.</summary>
        Background
        ''' <summary>
        ''' Synchronously on the user interface thread, through the SynchronizationContext current
        ''' when the subscriber was built; on the firing thread when there was none.
        ''' </summary>
        UserInterface
    End Enum

End Namespace
