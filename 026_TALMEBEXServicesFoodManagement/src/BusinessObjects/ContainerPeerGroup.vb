Namespace Services.FoodManagement.BusinessObjects

    ''' <summary>
    ''' What the Food Management server exchanges for one container peer group (the client maps it 1:1 to its
    ''' business entity).
    ''' </summary>
    <Serializable()>
    Public Class ContainerPeerGroup

        Public Property EffectiveDt As DateTimeOffset
        Public Property Factor As Decimal
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property PCon_ID As Guid
        Public Property PG_ID As Guid
        Public Property PriceAmt As Decimal
        Public Property StandardDeviation As Decimal?
        Public Property isNew As Boolean
        Public Property isChanged As Boolean

    End Class

End Namespace
