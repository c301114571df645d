' Module event topic names, all inherited from the infrastructure base class.
Namespace Constants
    Public Class EventTopicNames
        Inherits TALMEBEX.Infrastructure.Interface.Constants.EventTopicNames

        Public Sub New()

        End Sub

    End Class
End Namespace
