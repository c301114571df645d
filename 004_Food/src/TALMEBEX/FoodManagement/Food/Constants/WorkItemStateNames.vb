' Holds the string keys under which the food module stores shared work item state: the food
' dataset entity, navigator positions, and the UPC detail include and sort settings.
Imports System.Runtime.InteropServices

Namespace TALMEBEX.FoodManagement.Food.Constants
    <ComVisible(False)> _
    Public Class WorkItemStateNames
        Public Const FOOD_DATASET_ENTITY As String = "FoodDatasetEntity"
        Public Const NAVIGATOR_POSITIONS As String = "NavigatorPositions"
        Public Const INCLUDE_ALL_UPC_DETAILS As String = "IncludeAllUPCDetails"
        Public Const UPC_DETAIL_SORT As String = "UPCDetailSort"
        Public Const UPC_DETAIL_INCLUDES As String = "UPCDetailIncludes"

    End Class
End Namespace
