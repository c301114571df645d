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

    Protected Overrides Sub OnDataSourceChanged(ByVal e As EventArgs)
        _rowEditing = -1
        MyBase.OnDataSourceChanged(e)
    End Sub

End Class
