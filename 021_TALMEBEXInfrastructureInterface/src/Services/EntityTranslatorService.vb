Namespace TALMEBEX.Infrastructure.[Interface].Services

    ''' <summary>
    ''' The translator service the shell registers as IEntityTranslatorService. The translator registered last
    ''' is asked first. An array is translated item by item into an array of the target's element type (a
    ''' missing array gives an empty one); Nothing translates to Nothing.
    ''' </summary>
    Public Class EntityTranslatorService
        Implements IEntityTranslatorService

        Private ReadOnly _translators As New List(Of IEntityTranslator)

        Public Sub RegisterEntityTranslator(ByVal translator As IEntityTranslator) Implements IEntityTranslatorService.RegisterEntityTranslator
            ' The same translator can be added twice, and the list then keeps both entries.
            _translators.Add(translator)
        End Sub

        Public Sub RemoveEntityTranslator(ByVal translator As IEntityTranslator) Implements IEntityTranslatorService.RemoveEntityTranslator
            ' List.Remove takes out only the first matching entry and does nothing when the
            ' translator is not registered.
            _translators.Remove(translator)
        End Sub

        Public Function Translate(Of TTarget)(ByVal source As Object) As TTarget Implements IEntityTranslatorService.Translate
            Return CType(Translate(GetType(TTarget), source), TTarget)
        End Function

        Public Function Translate(ByVal targetType As Type, ByVal source As Object) As Object Implements IEntityTranslatorService.Translate
            ' A non-array source bound for an array type skips this branch and goes to the
            ' translators; a source array of three items gives a three-element array of the
            ' target's element type.
            If targetType.IsArray AndAlso (source Is Nothing OrElse TypeOf source Is Array) Then
                Dim items As Array = If(DirectCast(source, Array), New Object() {})
                Dim elementType As Type = targetType.GetElementType()
                Dim result As Array = Array.CreateInstance(elementType, items.Length)
                For i As Integer = 0 To items.Length - 1
                    ' Each element goes back through Translate, so nested arrays and Nothing
                    ' elements follow the same rules.
                    result.SetValue(Translate(elementType, items.GetValue(i)), i)
                Next
                Return result
            End If
            If source Is Nothing Then
                Return Nothing
            End If
            ' Searching from the end lets a translator registered later take over a type pair that
            ' an earlier one also accepts.
            For i As Integer = _translators.Count - 1 To 0 Step -1
                If _translators(i).CanTranslate(targetType, source.GetType()) Then
                    Return _translators(i).Translate(Me, targetType, source)
                End If
            Next
            ' Reached only for a non-null source that no registered translator accepts.
            Throw New InvalidOperationException("No entity translator is registered for " & source.GetType().FullName & " to " & targetType.FullName & ".")
        End Function

    End Class

End Namespace
