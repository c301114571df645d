Imports System.Runtime.InteropServices

Namespace TALMEBEX.FoodManagement.Food.Constants
    ''' <summary> Food.Constants.UIExtensionSiteNames </summary>
    <ComVisible(False)> _
    Public Class UIExtensionSiteNames
        Inherits TALMEBEX.Infrastructure.Interface.Constants.UIExtensionSiteNames

    End Class

End Namespace
