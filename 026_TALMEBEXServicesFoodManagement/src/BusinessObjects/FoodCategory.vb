Namespace Services.FoodManagement.BusinessObjects

    ''' <summary>
    ''' What the Food Management server exchanges for one food category (the client maps it 1:1 to its business
    ''' entity).
    ''' </summary>
    <Serializable()>
    Public Class FoodCategory

        ''' <summary>
        ''' Nullable, so Nothing means no value was given; FormulaIn below is a plain Boolean and
        ''' reads False when never set.
        ''' </summary>
        Public Property CashValueVoucherIn As Boolean?
        Public Property CategoryNr As Byte
        Public Property EffectiveDt As DateTimeOffset
        Public Property EndDt As DateTimeOffset
        Public Property ExemptInfantFormulaIn As Boolean?
        Public Property FormulaIn As Boolean
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property MedicalFoodIn As Boolean?
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property Name As String
        ''' <summary>
        ''' Both product lists start as empty arrays, so a new category carries empty lists rather
        ''' than Nothing; the deleted list sits beside the live one, with the same element type, for
        ''' products removed from the category.
        ''' </summary>
        Public Property ProductDeletedList As Product() = {}
        Public Property ProductList As Product() = {}
        Public Property ShortName As String
        Public Property isNew As Boolean
        Public Property isChanged As Boolean

    End Class

End Namespace
