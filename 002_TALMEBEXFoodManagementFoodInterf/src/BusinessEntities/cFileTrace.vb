Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace BusinessEntities

    ''' <summary>
    ''' One batch file sent to the host and what became of it (sent, processed, return code, alerts). Times are
    ''' shown in local time; the AsSaved fields keep the service value, the Date fields its date part.
    ''' </summary>
    <Serializable()> _
    Public Class cFileTrace
        Inherits cWICBusinessObject

        Public Overridable Property ID() As Guid
        Public Overridable Property BatchCd() As String
        Public Overridable Property FileNm() As String
        Public Overridable Property SentDtTime() As DateTimeOffset
        Public Overridable Property SentDtTimeAsSaved() As DateTimeOffset
        Public Overridable Property SentDtTimeDate() As Date
        Public Overridable Property CalcLateDtTime() As DateTimeOffset
        Public Overridable Property CalcLateDtTimeAsSaved() As DateTimeOffset
        Public Overridable Property CalcLateDtTimeDate() As Date
        Public Overridable Property ProcessDtTime() As DateTimeOffset?
        Public Overridable Property ProcessDtTimeAsSaved() As DateTimeOffset?
        Public Overridable Property ProcessDtTimeDate() As Date?
        Public Overridable Property ProcessRtnCd() As String
        Public Overridable Property ProcessRtnDesc() As String
        Public Overridable Property ProcessRtnAlertDtTime() As DateTimeOffset?
        Public Overridable Property ProcessRtnAlertDtTimeAsSaved() As DateTimeOffset?
        Public Overridable Property ProcessRtnAlertDtTimeDate() As Date?
        Public Overridable Property LateAlertDtTime() As DateTimeOffset?
        Public Overridable Property LateAlertDtTimeAsSaved() As DateTimeOffset?
        Public Overridable Property LateAlertDtTimeDate() As Date?
        Public Overridable Property InsertStfpID() As Guid
        Public Overridable Property InsertDt() As Date
        Public Overridable Property ModifyStfpID() As Guid
        Public Overridable Property ModifyDt() As Date

    End Class

    ''' <summary>The file traces the server sends, with the deleted rows and the server's messages.</summary>
    Public Class cFileTraceDatasetEntity

        Public Overridable Property cFileTraceList() As New ClientList(Of cFileTrace)
        Public Overridable Property cFileTraceDeletedList() As New ClientList(Of cFileTrace)
        Public Overridable Property cServiceMessages() As New ClientList(Of String)

    End Class

End Namespace
