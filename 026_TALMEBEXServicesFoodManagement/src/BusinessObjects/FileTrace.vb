Namespace Services.FoodManagement.BusinessObjects

    ''' <summary>
    ''' What the Food Management server exchanges for one file trace (the client maps it 1:1 to its business
    ''' entity).
    ''' </summary>
    <Serializable()>
    Public Class FileTrace

        Public Property BatchCd As String
        Public Property CalcLateDtTime As DateTimeOffset
        Public Property FileNm As String
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property LateAlertDtTime As DateTimeOffset?
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property ProcessDtTime As DateTimeOffset?
        Public Property ProcessRtnAlertDtTime As DateTimeOffset?
        Public Property ProcessRtnCd As String
        Public Property ProcessRtnDesc As String
        Public Property SentDtTime As DateTimeOffset
        Public Property isNew As Boolean
        Public Property isChanged As Boolean

    End Class

End Namespace
