Namespace LoginController.[Interface].Services

    ''' <summary>The signed-in staff member, the session and the staff names.</summary>
    Public Interface ILoginService
        Function GetStfpID() As Guid
        Function GetSessionID() As Guid
        ''' <summary>Every staff member's name by staff ID.</summary>
        Function GetUserNames() As Dictionary(Of Guid, String)
    End Interface

End Namespace
