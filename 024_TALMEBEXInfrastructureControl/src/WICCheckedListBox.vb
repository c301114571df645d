''' <summary>
''' A checked list of choices (the APL types of a UPC). SetBindingSource fills it with the
''' choices and, given the list of what is chosen, checks each choice whose CheckedMember value
''' equals the ValueMemberOnSelected value of a chosen item. ReadOnly keeps the checks as they are.
''' </summary>
Public Class WICCheckedListBox
    Inherits CheckedListBox

    Private _binding As Boolean

    ''' <summary>Property of a choice compared with the chosen items.</summary>
    Public Property CheckedMember As String

    ''' <summary>Property of a chosen item shown as its text.</summary>
    Public Property DisplayMemberOnSelected As String

    ''' <summary>Property of a chosen item that names the choice it stands for.</summary>
    Public Property ValueMemberOnSelected As String

    Public Property [ReadOnly] As Boolean

    Public Sub New()
        AddHandler DataBindings.CollectionChanging, AddressOf OnDataBindingsChanging
    End Sub

    ''' <summary>
    ''' Mono's DataBindings.Clear and Remove take a binding out of the list but leave it hooked to the control, where it
    ''' still writes the selected choice into its source each time the list is left (.NET lets it go): a binding taken
    ''' out here neither writes nor reads any more.
    ''' </summary>
    Private Sub OnDataBindingsChanging(ByVal sender As Object, ByVal e As CollectionChangeEventArgs)
        If e.Action = CollectionChangeAction.Add Then Return
        For Each binding As Binding In If(e.Action = CollectionChangeAction.Remove, {DirectCast(e.Element, Binding)}, DataBindings.Cast(Of Binding)().ToArray())
            binding.DataSourceUpdateMode = DataSourceUpdateMode.Never
            binding.ControlUpdateMode = ControlUpdateMode.Never
        Next
    End Sub

    Public Sub SetBindingSource(Of TItem)(ByVal items As IList(Of TItem))
        SetBindingSource(Of TItem, Object)(items, Nothing)
    End Sub

    Public Sub SetBindingSource(Of TItem, TSelected)(ByVal items As IList(Of TItem), ByVal selected As IList(Of TSelected))
        _binding = True
        ' Emptying the data source empties DisplayMember as well.
        Dim display As String = Me.DisplayMember
        Try
            Me.DataSource = Nothing
            Me.Items.Clear()
            If items Is Nothing Then Return
            Me.DisplayMember = display
            Me.DataSource = items
            Dim chosen As New List(Of Object)
            If selected IsNot Nothing Then
                For Each item As TSelected In selected
                    chosen.Add(MemberValue(item, ValueMemberOnSelected))
                Next
            End If
            For index As Integer = 0 To items.Count - 1
                Dim value As Object = MemberValue(items(index), CheckedMember)
                Me.SetItemChecked(index, chosen.Any(Function(c) Object.Equals(c, value)))
            Next
        Finally
            _binding = False
        End Try
    End Sub

    Protected Overrides Sub OnItemCheck(ByVal ice As ItemCheckEventArgs)
        If _binding Then Return
        If Me.ReadOnly Then
            ice.NewValue = ice.CurrentValue
            Return
        End If
        MyBase.OnItemCheck(ice)
    End Sub

End Class
