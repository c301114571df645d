Namespace Services.FoodManagement.BusinessObjects

    ''' <summary>
    ''' Read-only UPC detail products with their peer-group prices and rebate rates.
    ''' </summary>
    <Serializable()>
    Public Class DetailProductReadOnlyDatasetEntity

        Public Property DetailProductReadOnlyDeletedList As DetailProductReadOnly() = {}
        Public Property DetailProductReadOnlyList As DetailProductReadOnly() = {}
        Public Property ServiceMessages As String() = {}
        Public Property SessionID As Guid

    End Class

End Namespace
