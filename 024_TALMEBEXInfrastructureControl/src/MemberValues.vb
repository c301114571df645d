Friend Module MemberValues

    ''' <summary>The value of a list item's property named by a DisplayMember/ValueMember-like setting; the item itself when none is named.</summary>
    Friend Function MemberValue(ByVal item As Object, ByVal name As String) As Object
        If item Is Nothing OrElse String.IsNullOrEmpty(name) Then Return item
        Dim prop As PropertyDescriptor = TypeDescriptor.GetProperties(item).Find(name, True)
        Return If(prop Is Nothing, item, prop.GetValue(item))
    End Function

End Module
