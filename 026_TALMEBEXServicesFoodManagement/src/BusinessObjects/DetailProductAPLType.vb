Namespace Services.FoodManagement.BusinessObjects

    ''' <summary>
    ''' What the Food Management server exchanges for one APL type of a detail product (the client maps it 1:1
    ''' to its business entity).
    ''' </summary>
    <Serializable()>
    Public Class DetailProductAPLType

        Public Property APLTypeCd As String
        Public Property DP_ID As Guid
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property isNew As Boolean
        Public Property isChanged As Boolean

    End Class

End Namespace
