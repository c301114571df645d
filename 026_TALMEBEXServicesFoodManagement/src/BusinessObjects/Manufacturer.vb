Namespace Services.FoodManagement.BusinessObjects

    ''' <summary>
    ''' What the Food Management server exchanges for one manufacturer (the client maps it 1:1 to its business
    ''' entity).
    ''' </summary>
    <Serializable()>
    Public Class Manufacturer

        ''' <summary>
        ''' Every contact and address field is a plain String with no default, so one never set is
        ''' Nothing.
        ''' </summary>
        Public Property AttentionNm As String
        Public Property BusinessAreaCode As String
        Public Property BusinessPhoneExt As String
        Public Property BusinessPhoneNr As String
        Public Property City As String
        Public Property Comment As String
        Public Property ContactNm As String
        Public Property ContactTitle As String
        Public Property CountyNm As String
        Public Property EmailAddress As String
        Public Property FaxAreaCode As String
        Public Property FaxPhoneNr As String
        ''' <summary>
        ''' ID and the two staff IDs are non-nullable Guids, so each is Guid.Empty until set.
        ''' </summary>
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property Name As String
        Public Property POBox As String
        Public Property State As String
        Public Property Status As String
        Public Property StreetAddrLine1 As String
        Public Property StreetAddrLine2 As String
        Public Property Suite As String
        Public Property ZipCode As String
        Public Property ZipPlus4 As String
        ''' <summary>
        ''' Both flags start False. A manufacturer has no child lists and so no deleted list of its
        ''' own; removing one goes through the dataset's ManufacturerDeletedList.
        ''' </summary>
        Public Property isNew As Boolean
        Public Property isChanged As Boolean

    End Class

End Namespace
