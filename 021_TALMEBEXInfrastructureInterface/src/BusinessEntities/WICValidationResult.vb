Imports Microsoft.Practices.EnterpriseLibrary.Validation

Namespace TALMEBEX.Infrastructure.[Interface].BusinessEntities

    ''' <summary>
    ''' A failed self-validation rule. Message is the error-message code (presenters look its text up with
    ''' IErrorMessageService); Parameters fill that text's placeholders {0}, {1}, ... in order.
    ''' </summary>
    Public Class WICValidationResult
        Inherits ValidationResult

        Private ReadOnly _parameters As Object()

        Public Sub New(ByVal parameters As List(Of String), ByVal message As String, ByVal target As Object, ByVal key As String, ByVal tag As String, ByVal validator As Object)
            MyBase.New(message, target, key, tag, validator)
            If parameters Is Nothing Then
                _parameters = New Object() {}
            Else
                _parameters = parameters.Cast(Of Object)().ToArray()
            End If
        End Sub

        Public ReadOnly Property Parameters() As Object()
            Get
                Return _parameters
            End Get
        End Property

    End Class

End Namespace
