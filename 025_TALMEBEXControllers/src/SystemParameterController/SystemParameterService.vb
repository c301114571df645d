Imports TALMEBEX.SystemParameterController.[Interface].BusinessEntities
Imports TALMEBEX.SystemParameterController.[Interface].Services

Namespace SystemParameterController.Services

    ''' <summary>
    ''' The system parameters of the controllers' data (SystemParameters/Parameter). Names match
    ''' without regard to case or trailing blanks, as the parameter table's keys do.
    ''' </summary>
    Public Class SystemParameterService
        Implements ISystemParameterService

        Public Function GetSystemParameter(ByVal name As String) As cSystemParameter Implements ISystemParameterService.GetSystemParameter
            ' A name of Nothing becomes the empty string. Only the requested name is trimmed, so a
            ' stored name with trailing blanks would not match. Case is ignored, and the first
            ' match wins.
            Dim key As String = If(name, String.Empty).TrimEnd()
            Dim parameter As XElement = ControllerData.Root().Element("SystemParameters").Elements("Parameter").FirstOrDefault(Function(p) String.Equals(ControllerData.Text(p, "name"), key, StringComparison.OrdinalIgnoreCase))
            If parameter Is Nothing Then Return Nothing
            ' CharacterValue is the raw attribute text, Nothing when the attribute is absent.
            Dim result As New cSystemParameter With {.CharacterValue = ControllerData.Text(parameter, "character")}
            Dim whole As Integer
            ' The integer attribute is parsed with the current culture's defaults. A missing or
            ' unparsable value leaves IntegerValue Nothing.
            If Integer.TryParse(ControllerData.Text(parameter, "integer"), whole) Then result.IntegerValue = whole
            Dim number As Decimal
            ' Parsing uses the invariant culture with Number style, so "1,234.5" reads as 1234.5
            ' whatever the machine's culture. A bad value leaves DecimalValue Nothing.
            If Decimal.TryParse(ControllerData.Text(parameter, "decimal"), Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, number) Then result.DecimalValue = number
            Return result
        End Function

    End Class

End Namespace
