Namespace Services.FoodManagement.BusinessObjects

    ''' <summary>
    ''' What the Food Management server exchanges for one UPC rebate rate, read-only (the client maps it 1:1 to
    ''' its business entity).
    ''' </summary>
    <Serializable()>
    Public Class UPCRebateRateRO

        Public Property DP_ID As Guid
        Public Property EffectiveDt As DateTimeOffset?
        Public Property EndDt As DateTimeOffset?
        Public Property ID As Guid
        Public Property RebateRt As Decimal?
        Public Property isNew As Boolean
        Public Property isChanged As Boolean

    End Class

End Namespace
