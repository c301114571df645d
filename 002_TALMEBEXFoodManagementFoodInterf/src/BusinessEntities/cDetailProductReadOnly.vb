Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace BusinessEntities

    ''' <summary>
    ''' Read-only copy of a detail product (UPC) with its peer group price history and rebate rates, as the
    ''' full UPC host file needs them. Dates are shown in local time; the AsSaved fields keep the service value.
    ''' </summary>
    <Serializable()> _
    Public Class cDetailProductReadOnly
        Inherits cWICBusinessObject

        Public Overridable Property ID() As Guid
        Public Overridable Property PCon_ID() As Guid
        Public Overridable Property Description() As String
        Public Overridable Property UPC() As String
        Public Overridable Property StoredUPC() As String
        Public Overridable Property TypeCd() As String
        Public Overridable Property UnitofMeasureCd() As String
        Public Overridable Property ContainerSizeCd() As String
        Public Overridable Property PackageSize() As Decimal?
        Public Overridable Property BenefitQty() As Decimal?
        Public Overridable Property BenefitDescription() As String
        Public Overridable Property Quantity() As Decimal?
        Public Overridable Property ExcludeIn() As Boolean?
        Public Overridable Property GenericIn() As Boolean
        Public Overridable Property Man_ID() As Guid?
        Public Overridable Property HidePricesFromVendorIn() As Boolean
        Public Overridable Property EffectiveDt() As DateTimeOffset
        Public Overridable Property EffectiveDtAsSaved() As DateTimeOffset
        Public Overridable Property EffectiveDtDate() As Date
        Public Overridable Property EndDt() As DateTimeOffset
        Public Overridable Property EndDtAsSaved() As DateTimeOffset
        Public Overridable Property EndDtDate() As Date
        Public Overridable Property SentIn() As Boolean
        Public Overridable Property SentDtTm() As DateTimeOffset?
        Public Overridable Property SentDtTmAsSaved() As DateTimeOffset?
        Public Overridable Property SentDtTmDate() As Date?
        Public Overridable Property InsertStfpID() As Guid
        Public Overridable Property InsertDt() As Date
        Public Overridable Property ModifyStfpID() As Guid
        Public Overridable Property ModifyDt() As Date

        Public Overridable Property cDetailProductPeerGroupReadOnlyList() As New ClientList(Of cDetailProductPeerGroupReadOnly)
        Public Overridable Property cDetailProductPeerGroupReadOnlyDeletedList() As New ClientList(Of cDetailProductPeerGroupReadOnly)
        Public Overridable Property cUPCRebateRateROList() As New ClientList(Of cUPCRebateRateRO)
        Public Overridable Property cUPCRebateRateRODeletedList() As New ClientList(Of cUPCRebateRateRO)

    End Class

    ''' <summary>
    ''' The read-only detail products the server sends for the full UPC host file, with the deleted rows and
    ''' the server's messages.
    ''' </summary>
    Public Class cDetailProductReadOnlyDatasetEntity

        Public Overridable Property cDetailProductReadOnlyList() As New ClientList(Of cDetailProductReadOnly)
        Public Overridable Property cDetailProductReadOnlyDeletedList() As New ClientList(Of cDetailProductReadOnly)
        Public Overridable Property cServiceMessages() As New ClientList(Of String)

    End Class

End Namespace
