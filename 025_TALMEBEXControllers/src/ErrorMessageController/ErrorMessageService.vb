Imports TALMEBEX.ErrorMessageController.[Interface].BusinessEntities
Imports TALMEBEX.ErrorMessageController.[Interface].Services

Namespace ErrorMessageController.Services

    ''' <summary>The messages of the controllers' data (ErrorMessages/Message by code).</summary>
    Public Class ErrorMessageService
        Implements IErrorMessageService

        ''' <summary>
        ''' The code attribute is compared as text with errorCode.ToString(). The first match wins.
        ''' The element's text becomes PublicErrorDc in a new object on each call.
        ''' </summary>
        Public Function GetErrorMessage(ByVal errorCode As Integer) As cErrorMessage Implements IErrorMessageService.GetErrorMessage
            Dim message As XElement = ControllerData.Root().Element("ErrorMessages").Elements("Message").FirstOrDefault(Function(m) ControllerData.Text(m, "code") = errorCode.ToString())
            If message Is Nothing Then Return Nothing
            Dim result As New cErrorMessage With {.PublicErrorDc = message.Value}
            Dim boxType As Integer
            ' A missing or non-integer type attribute leaves MessageBoxType Nothing. For example,
            ' type="48" gives 48.
            If Integer.TryParse(ControllerData.Text(message, "type"), boxType) Then result.MessageBoxType = boxType
            Return result
        End Function

    End Class

End Namespace
