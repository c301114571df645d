Namespace CodeController.[Interface].BusinessEntities

    ''' <summary>One code of a code list: its value, description and status ("A" active, "I" inactive).</summary>
    <Serializable()>
    Public Class cCode
        Public Property AssignedCd As String
        Public Property LongDc As String
        Public Property Status As String
    End Class

    ''' <summary>A code list.</summary>
    <Serializable()>
    Public Class cCodeType
        Public Property cCodeList As New Infrastructure.[Interface].BusinessEntities.ClientList(Of cCode)
    End Class

    ''' <summary>The code lists the containers use, by their code type number.</summary>
    Public Enum CodeCategoryEnum
        RulesUOM = 8
        ContainerSize = 46
    End Enum

    ''' <summary>The code lists the UPC detail products use, by their code type number.</summary>
    Public Enum CodeTypeList
        ContainerSize = 46
        UPCFormat = 171
        USDAContainerSizeCodes = 186
        APLType = 190
    End Enum

End Namespace
