Imports System.Runtime.InteropServices

Namespace TALMEBEX.FoodManagement.Food.Constants
    ''' <summary> Food.Constants.EventTopicNames </summary>
    <ComVisible(False)> _
    Public Class EventTopicNames
        Inherits TALMEBEX.Infrastructure.Interface.Constants.EventTopicNames
    End Class

End Namespace
