Imports TALMEBEX.CodeController.[Interface].BusinessEntities
Imports TALMEBEX.CodeController.[Interface].Services

Namespace CodeController.Services

    ''' <summary>
    ''' The code lists of the controllers' data (CodeTypes/CodeType by id, in their order). Codes
    ''' match without regard to trailing blanks ("PLU " is "PLU").
    ''' </summary>
    Public Class CodeService
        Implements ICodeService

        ''' <summary>
        ''' Builds a new cCodeType on each call, so callers may change the list freely. A code type
        ''' with no CodeType entry gives an empty list, not Nothing. Without includeInactive, only a
        ''' status of exactly "A" counts, so "a" or "I" is left out.
        ''' </summary>
        Public Function GetCodeList(ByVal codeType As Integer, ByVal includeInactive As Boolean) As cCodeType Implements ICodeService.GetCodeList
            Dim result As New cCodeType()
            For Each code As cCode In Codes(codeType)
                If includeInactive OrElse code.Status = "A" Then result.cCodeList.Add(code)
            Next
            Return result
        End Function

        Public Function GetCodeDescription(ByVal codeType As Integer, ByVal code As String) As String Implements ICodeService.GetCodeDescription
            ' A code of Nothing is looked up as the empty string, and trailing blanks are dropped,
            ' so "PLU " is looked up as "PLU".
            Dim key As String = If(code, String.Empty).TrimEnd()
            ' The stored code is trimmed the same way and case is ignored. When a code appears
            ' twice, the first one in file order wins.
            Dim found As cCode = Codes(codeType).FirstOrDefault(Function(c) String.Equals(c.AssignedCd.TrimEnd(), key, StringComparison.OrdinalIgnoreCase))
            Return If(found Is Nothing, String.Empty, found.LongDc)
        End Function

        Private Shared Function Codes(ByVal codeType As Integer) As IEnumerable(Of cCode)
            ' The id attribute is compared as text with codeType.ToString(), so id="08" does not
            ' match 8. The first CodeType with a matching id is used.
            Dim list As XElement = ControllerData.Root().Element("CodeTypes").Elements("CodeType").FirstOrDefault(Function(t) ControllerData.Text(t, "id") = codeType.ToString())
            If list Is Nothing Then Return Enumerable.Empty(Of cCode)()
            ' A Code with no status attribute counts as active ("A"). ToList takes a snapshot of
            ' the list as it stands at that moment.
            Return list.Elements("Code").Select(Function(c) New cCode With {.AssignedCd = ControllerData.Text(c, "cd"), .LongDc = ControllerData.Text(c, "dc"), .Status = If(ControllerData.Text(c, "status"), "A")}).ToList()
        End Function

    End Class

End Namespace
