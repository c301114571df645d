Namespace Services.FoodManagement.BusinessObjects

    ''' <summary>
    ''' What the Food Management server exchanges for one prod container (the client maps it 1:1 to its business
    ''' entity).
    ''' </summary>
    <Serializable()>
    Public Class ProdContainer

        Public Property AllowWithInfantIn As Boolean
        Public Property CombineAverageIn As Boolean
        ''' <summary>
        ''' Each child list is paired with a DeletedList of the same element type, and all four
        ''' start as empty arrays, so a new container carries empty lists rather than Nothing.
        ''' </summary>
        Public Property ContainerPeerGroupDeletedList As ContainerPeerGroup() = {}
        Public Property ContainerPeerGroupList As ContainerPeerGroup() = {}
        Public Property ContainerSizeCd As String
        Public Property DetailProductDeletedList As DetailProduct() = {}
        Public Property DetailProductList As DetailProduct() = {}
        Public Property DirectShipCandidateIn As Boolean
        Public Property EffectiveDt As DateTimeOffset
        Public Property EndDt As DateTimeOffset
        Public Property FIDc As String
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        ''' <summary>
        ''' Nullable, so Nothing means no override bound is set, as distinct from zero; the other
        ''' Decimal? fields below keep that same difference.
        ''' </summary>
        Public Property MaxOverridePriceAmt As Decimal?
        Public Property MinOverridePriceAmt As Decimal?
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        ''' <summary>
        ''' OPCon_ID is an optional Guid link that is Nothing when unset, while Prod_ID below is not
        ''' nullable and is Guid.Empty until set.
        ''' </summary>
        Public Property OPCon_ID As Guid?
        Public Property OPCon_OptEquivalentRt As Decimal?
        Public Property PreparedSizeNr As Decimal?
        Public Property PriceResendIn As Boolean
        Public Property Prod_ID As Guid
        ''' <summary>
        ''' Plain Decimals, so an unset prorate percentage reads as zero rather than as no value.
        ''' </summary>
        Public Property Prorate1Pct As Decimal
        Public Property Prorate2Pct As Decimal
        Public Property ProrateToZeroIn As Boolean
        Public Property UnitsPerContainerNr As Decimal
        Public Property isNew As Boolean
        Public Property isChanged As Boolean

    End Class

End Namespace
