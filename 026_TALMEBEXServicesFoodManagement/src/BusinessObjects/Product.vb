Namespace Services.FoodManagement.BusinessObjects

    ''' <summary>
    ''' What the Food Management server exchanges for one product (the client maps it 1:1 to its business
    ''' entity).
    ''' </summary>
    <Serializable()>
    Public Class Product

        Public Property AutoSplitAcrossFIIn As Boolean
        ''' <summary>
        ''' Nullable Integer, so Nothing means no bundle preference rather than a preference of
        ''' zero.
        ''' </summary>
        Public Property BundlePreferenceNr As Integer?
        Public Property DecimalBasedIssuanceCd As String
        Public Property EffectiveDt As DateTimeOffset
        Public Property EndDt As DateTimeOffset
        ''' <summary>
        ''' FC_ID is a required Guid, Guid.Empty until set, while Man_ID below is Guid? and stays
        ''' Nothing when no manufacturer is linked.
        ''' </summary>
        Public Property FC_ID As Guid
        Public Property FormulaTypeCd As String
        Public Property ID As Guid
        Public Property InfantFoodIn As Boolean
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property Man_ID As Guid?
        Public Property MinimumIssuanceNr As Decimal
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property MultiplierIssuanceNr As Decimal?
        Public Property Name As String
        ''' <summary>
        ''' Paired with ProdContainerList; both start as empty arrays, so a product's container
        ''' lists are never Nothing unless set so.
        ''' </summary>
        Public Property ProdContainerDeletedList As ProdContainer() = {}
        Public Property ProdContainerList As ProdContainer() = {}
        Public Property ShortName As String
        Public Property SubCategoryNr As Short
        Public Property UOMCd As String
        Public Property isNew As Boolean
        Public Property isChanged As Boolean

    End Class

End Namespace
