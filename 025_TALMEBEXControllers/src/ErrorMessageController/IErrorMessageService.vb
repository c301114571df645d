Imports TALMEBEX.ErrorMessageController.[Interface].BusinessEntities

Namespace ErrorMessageController.[Interface].Services

    Public Interface IErrorMessageService
        ''' <summary>A new copy of the message with this code, for the caller to fill; Nothing for an unknown code.</summary>
        Function GetErrorMessage(ByVal errorCode As Integer) As cErrorMessage
    End Interface

End Namespace
