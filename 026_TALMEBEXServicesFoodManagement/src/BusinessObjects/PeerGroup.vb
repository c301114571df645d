Namespace Services.FoodManagement.BusinessObjects

    ''' <summary>
    ''' What the Food Management server exchanges for one peer group (the client maps it 1:1 to its business
    ''' entity).
    ''' </summary>
    <Serializable()>
    Public Class PeerGroup

        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property PeerGroupNumber As Byte
        Public Property Status As String
        Public Property isNew As Boolean
        Public Property isChanged As Boolean

    End Class

End Namespace
