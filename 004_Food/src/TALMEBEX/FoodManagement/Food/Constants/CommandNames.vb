Imports System.Runtime.InteropServices

Namespace TALMEBEX.FoodManagement.Food.Constants
    ''' <summary> Food.Constants.CommandNames </summary>
    <ComVisible(False)> _
    Public Class CommandNames
        Inherits TALMEBEX.Infrastructure.Interface.Constants.CommandNames

    End Class

End Namespace
