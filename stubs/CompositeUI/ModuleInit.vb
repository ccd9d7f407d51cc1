' Stand-in replacement for the Composite UI Application Block (CAB), written for this project
' from its callers in src/. Only the members the module calls, and what they need to work.

Namespace Microsoft.Practices.CompositeUI

    ''' <summary>
    ''' Base class of a module's initializer. The shell builds the subclass in its root WorkItem and
    ''' then calls AddServices and Load on it.
    ''' </summary>
    Public Class ModuleInit

#Region " Methods "
        ''' <summary>
        ''' Registers the module's services. The base does nothing.
        ''' </summary>
        Public Overridable Sub AddServices()
        End Sub

        ''' <summary>
        ''' Starts the module after its services are registered. The base does nothing.
        ''' </summary>
        Public Overridable Sub Load()
        End Sub
#End Region

    End Class

End Namespace
