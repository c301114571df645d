Namespace Services.FoodManagement.BusinessObjects

    ''' <summary>
    ''' What the Food Management server exchanges for one detail product read only (the client maps it 1:1 to
    ''' its business entity).
    ''' </summary>
    <Serializable()>
    Public Class DetailProductReadOnly

        ''' <summary>
        ''' Carries ContainerSizeCd and the rebate-rate arrays, which DetailProduct lacks. It has no
        ''' APL type arrays.
        ''' </summary>
        Public Property BenefitDescription As String
        Public Property BenefitQty As Decimal?
        Public Property ContainerSizeCd As String
        Public Property Description As String
        ''' <summary>
        ''' Every array property starts as an empty array, so a new object never holds Nothing
        ''' there. Peer groups use the read-only peer group type.
        ''' </summary>
        Public Property DetailProductPeerGroupReadOnlyDeletedList As DetailProductPeerGroupReadOnly() = {}
        Public Property DetailProductPeerGroupReadOnlyList As DetailProductPeerGroupReadOnly() = {}
        ''' <summary>
        ''' EffectiveDt and EndDt keep their time-zone offset, while InsertDt and ModifyDt are plain
        ''' Date values.
        ''' </summary>
        Public Property EffectiveDt As DateTimeOffset
        Public Property EndDt As DateTimeOffset
        ''' <summary>
        ''' ExcludeIn, BenefitQty, PackageSize and Quantity are nullable, so a missing value differs
        ''' from False or zero.
        ''' </summary>
        Public Property ExcludeIn As Boolean?
        Public Property GenericIn As Boolean
        Public Property HidePricesFromVendorIn As Boolean
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property Man_ID As Guid?
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property PCon_ID As Guid
        Public Property PackageSize As Decimal?
        Public Property Quantity As Decimal?
        ''' <summary>
        ''' SentDtTm is nullable and separate from SentIn. This class enforces no link between them.
        ''' </summary>
        Public Property SentDtTm As DateTimeOffset?
        Public Property SentIn As Boolean
        Public Property StoredUPC As String
        Public Property TypeCd As String
        Public Property UPC As String
        ''' <summary>
        ''' The rebate rates come in two separate arrays of UPCRebateRateRO, one of them marked
        ''' Deleted.
        ''' </summary>
        Public Property UPCRebateRateRODeletedList As UPCRebateRateRO() = {}
        Public Property UPCRebateRateROList As UPCRebateRateRO() = {}
        Public Property UnitofMeasureCd As String
        ''' <summary>
        ''' isNew and isChanged start False and are never set by this class.
        ''' </summary>
        Public Property isNew As Boolean
        Public Property isChanged As Boolean

    End Class

End Namespace
