Namespace Services.FoodManagement.BusinessObjects

    ''' <summary>
    ''' What the Food Management server exchanges for one detail product (the client maps it 1:1 to its business
    ''' entity).
    ''' </summary>
    <Serializable()>
    Public Class DetailProduct

        Public Property BenefitDescription As String
        Public Property BenefitQty As Decimal?
        Public Property Description As String
        ''' <summary>
        ''' The four child arrays start empty, so a new DetailProduct never holds Nothing in them.
        ''' The Deleted and non-Deleted arrays are separate collections of the same child type.
        ''' </summary>
        Public Property DetailProductAPLTypeDeletedList As DetailProductAPLType() = {}
        Public Property DetailProductAPLTypeList As DetailProductAPLType() = {}
        Public Property DetailProductPeerGroupDeletedList As DetailProductPeerGroup() = {}
        Public Property DetailProductPeerGroupList As DetailProductPeerGroup() = {}
        ''' <summary>
        ''' EffectiveDt and EndDt keep their offset, while InsertDt and ModifyDt are plain Date
        ''' values.
        ''' </summary>
        Public Property EffectiveDt As DateTimeOffset
        Public Property EndDt As DateTimeOffset
        ''' <summary>
        ''' ExcludeIn is nullable, so an unset value is distinct from False, unlike GenericIn.
        ''' </summary>
        Public Property ExcludeIn As Boolean?
        Public Property GenericIn As Boolean
        Public Property HidePricesFromVendorIn As Boolean
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        ''' <summary>
        ''' Man_ID is the only optional ID here. PCon_ID and ID are always present, possibly as
        ''' Guid.Empty.
        ''' </summary>
        Public Property Man_ID As Guid?
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property PCon_ID As Guid
        Public Property PackageSize As Decimal?
        Public Property Quantity As Decimal?
        ''' <summary>
        ''' SentDtTm may stay Nothing even when SentIn is set, because nothing in this class ties
        ''' the two together.
        ''' </summary>
        Public Property SentDtTm As DateTimeOffset?
        Public Property SentIn As Boolean
        Public Property StoredUPC As String
        Public Property TypeCd As String
        Public Property UPC As String
        Public Property UnitofMeasureCd As String
        ''' <summary>
        ''' isNew and isChanged are plain flags that start False. This class never sets them itself.
        ''' </summary>
        Public Property isNew As Boolean
        Public Property isChanged As Boolean

    End Class

End Namespace
