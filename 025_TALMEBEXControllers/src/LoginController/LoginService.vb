Imports TALMEBEX.LoginController.[Interface].Services

Namespace LoginController.Services

    ''' <summary>
    ''' The login of this program: the staff member marked signedIn in the controllers' data, one
    ''' session for the whole run (every LoginService answers the same).
    ''' </summary>
    Public Class LoginService
        Implements ILoginService

        Private Shared ReadOnly _sessionId As Guid = Guid.NewGuid()

        Public Function GetStfpID() As Guid Implements ILoginService.GetStfpID
            Dim user As XElement = ControllerData.Root().Element("Users").Elements("User").FirstOrDefault(Function(u) ControllerData.Flag(u, "signedIn"))
            Return If(user Is Nothing, Guid.Empty, New Guid(ControllerData.Text(user, "id")))
        End Function

        Public Function GetSessionID() As Guid Implements ILoginService.GetSessionID
            Return _sessionId
        End Function

        Public Function GetUserNames() As Dictionary(Of Guid, String) Implements ILoginService.GetUserNames
            Return ControllerData.Root().Element("Users").Elements("User").ToDictionary(Function(u) New Guid(ControllerData.Text(u, "id")), Function(u) ControllerData.Text(u, "name"))
        End Function

    End Class

End Namespace
