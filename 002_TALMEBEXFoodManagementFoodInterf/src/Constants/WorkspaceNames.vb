' Module workspace names, inherited unchanged from the infrastructure base class.
Namespace Constants
    Public Class WorkspaceNames
        Inherits TALMEBEX.Infrastructure.Interface.Constants.WorkspaceNames




    End Class
End Namespace
