Namespace Services.FoodManagement.BusinessObjects

    ''' <summary>
    ''' What the Food Management server exchanges for one UPC pricing host-file record (the client maps it 1:1
    ''' to its business entity).
    ''' </summary>
    <Serializable()>
    Public Class UPCPricingHostFileRecord

        Public Property AuxRecordSeqID As Integer?
        Public Property EffectiveDate As Date?
        Public Property PGNTEPrice As Decimal?
        Public Property PGNumber As Byte?
        Public Property RecordID As String
        Public Property RecordSeqID As Integer?
        Public Property UPCNumber As String
        Public Property isNew As Boolean
        Public Property isChanged As Boolean

    End Class

End Namespace
