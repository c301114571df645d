Namespace TALMEBEX.Infrastructure.[Interface].Constants

    ''' <summary>Base of the modules' WorkspaceNames classes; the names themselves are string literals in the callers.</summary>
    Public Class WorkspaceNames
    End Class

End Namespace
