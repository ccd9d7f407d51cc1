' Stand-in replacement for the Composite UI Application Block (CAB), written for this project
' from its callers in src/. Only the members the module calls, and what they need to work.

Namespace Microsoft.Practices.ObjectBuilder

    ''' <summary>
    ''' Marks the constructor that the WorkItem calls when it builds the object. Without it the
    ''' parameterless constructor is called.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Constructor)> _
    Public NotInheritable Class InjectionConstructorAttribute
        Inherits Attribute
    End Class

End Namespace
