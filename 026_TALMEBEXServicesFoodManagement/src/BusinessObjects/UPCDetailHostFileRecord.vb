Namespace Services.FoodManagement.BusinessObjects

    ''' <summary>
    ''' What the Food Management server exchanges for one UPC detail host-file record (the client maps it 1:1
    ''' to its business entity).
    ''' </summary>
    <Serializable()>
    Public Class UPCDetailHostFileRecord

        Public Property BenefitDesc As String
        Public Property BenefitQty As Decimal?
        ''' <summary>
        ''' A Char, not nullable, so a record built without it holds ChrW(0) rather than Nothing.
        ''' </summary>
        Public Property CtgBroadBandIn As Char
        Public Property CtgDesc As String
        ''' <summary>
        ''' Most fields here are nullable, so Nothing marks a value the record does not carry; the
        ''' broad-band subcategory dates further down are Strings, not Date?, and hold whatever text
        ''' they are given.
        ''' </summary>
        Public Property CtgEffectiveDate As Date?
        Public Property CtgEndDate As Date?
        Public Property CtgNumber As Byte?
        Public Property CtgShortDesc As String
        Public Property EffectiveDate As Date?
        Public Property EndDate As Date?
        Public Property Generic As Boolean?
        Public Property PackageSize As Decimal?
        Public Property PriceType As String
        Public Property PurchaseInd As Boolean?
        ''' <summary>
        ''' RecordID is a String and RecordSeqID an Integer?, so a record has no sequence number
        ''' until one is set.
        ''' </summary>
        Public Property RecordID As String
        Public Property RecordSeqID As Integer?
        Public Property SubCtgBroadBandEffectiveDate As String
        Public Property SubCtgBroadBandEndDate As String
        Public Property SubCtgEffectiveDate As Date?
        Public Property SubCtgEndDate As Date?
        Public Property SubctgBroadBandDesc As String
        Public Property SubctgBroadBandShortDesc As String
        Public Property SubctgDesc As String
        Public Property SubctgNumber As Short?
        Public Property SubctgShortDesc As String
        Public Property UPCDesc As String
        Public Property UPCLength As Byte?
        Public Property UPCNumber As String
        ''' <summary>
        ''' The price records of this UPC, nested under it; starts as an empty array, and unlike the
        ''' catalogue types no deleted list sits beside it.
        ''' </summary>
        Public Property UPCPricingHostFileRecordList As UPCPricingHostFileRecord() = {}
        Public Property UPCUnitOfMeasure As String
        Public Property isNew As Boolean
        Public Property isChanged As Boolean

    End Class

End Namespace
