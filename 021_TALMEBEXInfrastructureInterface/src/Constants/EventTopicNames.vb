Namespace TALMEBEX.Infrastructure.[Interface].Constants

    ''' <summary>Base of the modules' EventTopicNames classes; the names themselves are string literals in the callers.</summary>
    Public Class EventTopicNames
    End Class

End Namespace
