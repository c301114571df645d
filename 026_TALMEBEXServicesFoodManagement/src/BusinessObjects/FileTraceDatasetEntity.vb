Namespace Services.FoodManagement.BusinessObjects

    ''' <summary>
    ''' Trace records of the batch files sent to the EBT host.
    ''' </summary>
    <Serializable()>
    Public Class FileTraceDatasetEntity

        Public Property FileTraceDeletedList As FileTrace() = {}
        Public Property FileTraceList As FileTrace() = {}
        Public Property ServiceMessages As String() = {}
        Public Property SessionID As Guid

    End Class

End Namespace
