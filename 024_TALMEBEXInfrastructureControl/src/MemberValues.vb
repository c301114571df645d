Friend Module MemberValues

    ''' <summary>The value of a list item's property named by a DisplayMember/ValueMember-like setting; the item itself when none is named.</summary>
    Friend Function MemberValue(ByVal item As Object, ByVal name As String) As Object
        If item Is Nothing OrElse String.IsNullOrEmpty(name) Then Return item
        Dim prop As PropertyDescriptor = TypeDescriptor.GetProperties(item).Find(name, True)
        Return If(prop Is Nothing, item, prop.GetValue(item))
    End Function

    ''' <summary>
    ''' The entities keep each date twice: the Date the views' date fields are bound to (EffectiveDtDate) and the
    ''' DateTimeOffset that goes to the server and tells whether the entity changed (EffectiveDt). A date the
    ''' user enters into the first (named by dateMember) is written to the second too.
    ''' </summary>
    Friend Sub WriteOffsetDate(ByVal item As Object, ByVal dateMember As String, ByVal value As Date)
        Dim offsetDate As Reflection.PropertyInfo = If(item IsNot Nothing AndAlso dateMember.EndsWith("Date"), item.GetType().GetProperty(dateMember.Substring(0, dateMember.Length - 4)), Nothing)
        If offsetDate Is Nothing OrElse Not offsetDate.CanWrite Then Return
        If offsetDate.PropertyType Is GetType(DateTimeOffset) Then
            offsetDate.SetValue(item, If(value = Date.MinValue, Nothing, New DateTimeOffset(value)), Nothing)
        ElseIf offsetDate.PropertyType Is GetType(DateTimeOffset?) Then
            offsetDate.SetValue(item, If(value = Date.MinValue, Nothing, New DateTimeOffset?(New DateTimeOffset(value))), Nothing)
        End If
    End Sub

End Module
