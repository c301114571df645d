''' <summary>
''' The views' price grid. RowEditing is the row whose cells the user has begun to edit (-1
''' when none; it resets when another row becomes current or the grid is rebound); RowValid is
''' set by the view from its validation. SetSecurity applies the user's rights to the grid and
''' to its add/remove row buttons.
''' </summary>
Public Class WICDataGridView
    Inherits DataGridView

    Private _rowEditing As Integer = -1

    Public Property AddRowButton As Button
    Public Property RemoveRowButton As Button
    Public Property RowValid As Boolean = True

    Public Property RowEditing As Integer
        Get
            Return _rowEditing
        End Get
        Set(ByVal value As Integer)
            _rowEditing = value
        End Set
    End Property

    Public Sub SetSecurity(ByVal canAdd As Boolean, ByVal canEdit As Boolean, ByVal canDelete As Boolean)
        Me.ReadOnly = Not canEdit
        If AddRowButton IsNot Nothing Then AddRowButton.Enabled = canAdd
        If RemoveRowButton IsNot Nothing Then RemoveRowButton.Enabled = canDelete
    End Sub

    Protected Overrides Sub OnCellBeginEdit(ByVal e As DataGridViewCellCancelEventArgs)
        MyBase.OnCellBeginEdit(e)
        If Not e.Cancel Then _rowEditing = e.RowIndex
    End Sub

    Protected Overrides Sub OnCurrentCellChanged(ByVal e As EventArgs)
        If Me.CurrentCell Is Nothing OrElse Me.CurrentCell.RowIndex <> _rowEditing Then _rowEditing = -1
        MyBase.OnCurrentCellChanged(e)
    End Sub

    ''' <summary>A list column shows the DisplayMember of the entry whose ValueMember is the cell's value (Mono's grid shows the value).</summary>
    Protected Overrides Sub OnCellFormatting(ByVal e As DataGridViewCellFormattingEventArgs)
        MyBase.OnCellFormatting(e)
        Dim column As DataGridViewComboBoxColumn = TryCast(If(e.ColumnIndex < 0, Nothing, Me.Columns(e.ColumnIndex)), DataGridViewComboBoxColumn)
        If column Is Nothing OrElse e.FormattingApplied OrElse e.Value Is Nothing OrElse String.IsNullOrEmpty(column.DisplayMember) OrElse Not TypeOf column.DataSource Is IEnumerable Then Return
        For Each entry As Object In DirectCast(column.DataSource, IEnumerable)
            If Object.Equals(MemberValue(entry, column.ValueMember), e.Value) Then
                e.Value = MemberValue(entry, column.DisplayMember)
                e.FormattingApplied = True
                Return
            End If
        Next
    End Sub

    ''' <summary>A date entered in a date column is written to the row's entity's DateTimeOffset too.</summary>
    Protected Overrides Sub OnCellValueChanged(ByVal e As DataGridViewCellEventArgs)
        MyBase.OnCellValueChanged(e)
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso TypeOf Me.Columns(e.ColumnIndex) Is DataGridViewDatePickerColumn AndAlso TypeOf Me(e.ColumnIndex, e.RowIndex).Value Is Date Then
            WriteOffsetDate(Me.Rows(e.RowIndex).DataBoundItem, Me.Columns(e.ColumnIndex).DataPropertyName, CDate(Me(e.ColumnIndex, e.RowIndex).Value))
        End If
    End Sub

    ''' <summary>
    ''' Escape cancels the cell's edit. .NET's grid keeps the focus the editing control had; Mono's takes the control
    ''' away with the focus, and no cell could be typed into again (a click does not focus the grid): it is given back.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        Dim hadFocus As Boolean = (keyData And Keys.KeyCode) = Keys.Escape AndAlso Me.ContainsFocus
        Dim processed As Boolean = MyBase.ProcessDialogKey(keyData)
        If hadFocus AndAlso Not Me.ContainsFocus Then Me.Focus()
        Return processed
    End Function

    Protected Overrides Sub OnDataSourceChanged(ByVal e As EventArgs)
        _rowEditing = -1
        MyBase.OnDataSourceChanged(e)
    End Sub

End Class
