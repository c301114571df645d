Namespace Services.FoodManagement.BusinessObjects

    ''' <summary>
    ''' What the Food Management server exchanges for one detail product peer group (the client maps it 1:1 to
    ''' its business entity).
    ''' </summary>
    <Serializable()>
    Public Class DetailProductPeerGroup

        Public Property DP_ID As Guid
        Public Property EffectiveDt As DateTimeOffset
        Public Property Factor As Decimal
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property PG_ID As Guid
        Public Property PriceAmt As Decimal
        Public Property SentDtTm As DateTimeOffset?
        Public Property SentIn As Boolean
        Public Property StandardDeviation As Decimal?
        Public Property SubCatLevelIn As Boolean?
        Public Property isNew As Boolean
        Public Property isChanged As Boolean

    End Class

End Namespace
