Imports System.Runtime.CompilerServices

Namespace TALMEBEX.Infrastructure.[Interface].WICExtensions

    ''' <summary>
    ''' Code values are stored space-padded (for example "PLU "), so codes are compared and assigned without
    ''' the padding and without regard to case; Nothing counts as an empty code.
    ''' </summary>
    Public Module WICExtensions

        <Extension()> _
        Public Function IsEqual(ByVal value As String, ByVal other As String) As Boolean
            Return String.Equals(AssignCode(value), AssignCode(other), StringComparison.Ordinal)
        End Function

        ''' <summary>The code as it is compared: trimmed and upper case.</summary>
        <Extension()> _
        Public Function AssignCode(ByVal code As String) As String
            If code Is Nothing Then
                Return String.Empty
            End If
            Return code.Trim().ToUpperInvariant()
        End Function

    End Module

End Namespace
