Namespace TALMEBEX.Infrastructure.[Interface].Constants

    ''' <summary>Base of the modules' UIExtensionSiteNames classes; the names themselves are string literals in the callers.</summary>
    Public Class UIExtensionSiteNames
    End Class

End Namespace
