' Module command names; adds nothing to the inherited infrastructure names.
Namespace Constants
    Public Class CommandNames
        Inherits TALMEBEX.Infrastructure.Interface.Constants.CommandNames

        Public Sub New()

        End Sub

    End Class
End Namespace
