' Module UI extension site names, inherited unchanged from the infrastructure.
Namespace Constants
    Public Class UIExtensionSiteNames
        Inherits TALMEBEX.Infrastructure.Interface.Constants.UIExtensionSiteNames

    End Class
End Namespace
