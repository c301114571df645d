Namespace TALMEBEX.Infrastructure.[Interface].Constants

    ''' <summary>Base of the modules' CommandNames classes; the names themselves are string literals in the callers.</summary>
    Public Class CommandNames
    End Class

End Namespace
