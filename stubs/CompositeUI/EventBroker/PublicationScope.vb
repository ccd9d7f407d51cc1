' Stand-in replacement for the Composite UI Application Block (CAB), written for this project
' from its callers in src/. Only the members the module calls, and what they need to work.

Namespace Microsoft.Practices.CompositeUI.EventBroker

    ''' <summary>
    ''' Which subscribers a fired topic reaches.
    ''' </summary>
    Public Enum PublicationScope
        ''' <summary>Every subscriber of the topic.</summary>
        [Global]
        ''' <summary>Subscribers built in the firing WorkItem.</summary>
        WorkItem
        ''' <summary>
        ''' Subscribers built in the firing WorkItem and its descendants. There are no child
        ''' WorkItems here, so this reaches the same subscribers as WorkItem.
        ''' </summary>
        Descendants
    End Enum

End Namespace
