' Food module workspace names, taken unchanged from the shared infrastructure constants.
Imports System.Runtime.InteropServices
Namespace TALMEBEX.FoodManagement.Food.Constants
    <ComVisible(False)> _
    Public Class WorkspaceNames
        Inherits TALMEBEX.Infrastructure.Interface.Constants.WorkspaceNames

    End Class

End Namespace
