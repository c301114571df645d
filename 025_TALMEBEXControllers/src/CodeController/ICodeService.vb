Imports TALMEBEX.CodeController.[Interface].BusinessEntities

Namespace CodeController.[Interface].Services

    Public Interface ICodeService
        ''' <summary>The code list of a code type, with its inactive codes when includeInactive is set.</summary>
        Function GetCodeList(ByVal codeType As Integer, ByVal includeInactive As Boolean) As cCodeType
        ''' <summary>The description of a code; String.Empty for a code the list does not hold.</summary>
        Function GetCodeDescription(ByVal codeType As Integer, ByVal code As String) As String
    End Interface

End Namespace
