Namespace ErrorMessageController.[Interface].BusinessEntities

    ''' <summary>
    ''' A message for the user. PublicErrorDc may hold {0}-style places the caller fills;
    ''' MessageBoxType is the message box icon of the message (16 an error that stops a save,
    ''' 48 a warning, 64 information).
    ''' </summary>
    <Serializable()>
    Public Class cErrorMessage
        Public Property PublicErrorDc As String
        Public Property MessageBoxType As Integer?
    End Class

End Namespace
