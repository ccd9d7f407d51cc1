' Exposes shared command name constants within this module's Constants namespace by inheritance.
Imports TALMEBEX.CacheConfigController.Interface.Constants

Namespace Constants
    Public Class CommandNames
        Inherits TALMEBEX.CacheConfigController.Interface.Constants.CommandNames
    End Class
End Namespace
