' Exposes shared UI extension site name constants within this module's Constants namespace.
Namespace Constants
    Public Class UIExtensionSiteNames
        Inherits TALMEBEX.Infrastructure.Interface.Constants.UIExtensionSiteNames

    End Class
End Namespace
