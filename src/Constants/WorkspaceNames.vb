' Exposes shared workspace name constants within this module's Constants namespace by inheritance.
Namespace Constants
    Public Class WorkspaceNames
        Inherits TALMEBEX.Infrastructure.Interface.Constants.WorkspaceNames

    End Class
End Namespace
