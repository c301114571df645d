Namespace SystemParameterController.[Interface].BusinessEntities

    ''' <summary>One system parameter; each value is set when the parameter holds that kind of value.</summary>
    <Serializable()>
    Public Class cSystemParameter
        Public Property CharacterValue As String
        Public Property IntegerValue As Integer?
        Public Property DecimalValue As Decimal?
    End Class

End Namespace
