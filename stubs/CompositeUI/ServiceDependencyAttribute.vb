' Stand-in replacement for the Composite UI Application Block (CAB), written for this project
' from its callers in src/. Only the members the module calls, and what they need to work.

Namespace Microsoft.Practices.CompositeUI

    ''' <summary>
    ''' Marks a constructor parameter or a public property that the WorkItem fills, when it builds
    ''' the object, from its services by type. A WorkItem parameter or property gets the WorkItem.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Parameter Or AttributeTargets.Property)> _
    Public NotInheritable Class ServiceDependencyAttribute
        Inherits Attribute
    End Class

End Namespace
