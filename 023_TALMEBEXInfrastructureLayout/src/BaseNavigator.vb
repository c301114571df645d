''' <summary>
''' The record navigator of the views (baseNavigatorUserControl, bngPrimary): a label, a combo
''' box listing the BindingSource's items (DisplayMember/ValueMember), previous/next buttons with
''' the position, and Add, Edit and Delete buttons. Previous, next and the combo move the
''' BindingSource and then raise their event; Add, Edit and Delete only raise theirs, for the form
''' to act on. EnableNavigation False locks moving and adding (an item being edited is invalid).
''' </summary>
Public Class BaseNavigator
    Inherits ToolStrip

    ''' <summary>
    ''' WithEvents lets OnBindingSourceChanged follow this source; assigning a new source through
    ''' BindingSource moves those handlers to it.
    ''' </summary>
    Private WithEvents _bindingSource As BindingSource
    ''' <summary>
    ''' Gates previous, next, the combo and Add; Edit and Delete ignore it and depend only on their
    ''' own flag and a non-empty list.
    ''' </summary>
    Private _enableNavigation As Boolean = True
    ''' <summary>
    ''' The rights are kept here rather than written to the buttons, because RefreshItems rewrites
    ''' every button's Enabled from these flags on each list or position change.
    ''' </summary>
    Private _addIsEnabled As Boolean = True
    Private _editIsEnabled As Boolean = True
    Private _deleteIsEnabled As Boolean = True

    Private ReadOnly _lblNavigatorLeft As New ToolStripLabel()
    Private ReadOnly _cboNavigator As New ToolStripComboBox()
    Private ReadOnly _positionItem As New ToolStripLabel()
    Private ReadOnly _countItem As New ToolStripLabel()
    Private WithEvents _movePreviousItem As New ToolStripButton("<")
    Private WithEvents _moveNextItem As New ToolStripButton(">")
    Private WithEvents _addItem As New ToolStripButton("Add")
    Private WithEvents _editItem As New ToolStripButton("Edit")
    Private WithEvents _deleteItem As New ToolStripButton("Delete")

    Public Event MovePreviousItemClick As EventHandler
    Public Event MoveNextItemClick As EventHandler
    Public Event AddNewItemClick As EventHandler
    Public Event EditItemClick As EventHandler
    Public Event DeleteItemClick As EventHandler
    Public Event CboNavigatorSelectedIndexChanged As EventHandler

    Public Sub New()
        ' Starts with no items; they are added below in display order.
        MyBase.New(New ToolStripItem() {})
        Me.GripStyle = ToolStripGripStyle.Hidden
        Me.Dock = DockStyle.Top
        ' DropDownList lets the user pick only an existing record, never type one.
        _cboNavigator.DropDownStyle = ComboBoxStyle.DropDownList
        _cboNavigator.Size = New Size(200, 25)
        Me.Items.AddRange(New ToolStripItem() {_lblNavigatorLeft, _cboNavigator, New ToolStripSeparator(), _movePreviousItem, _positionItem, _countItem, _moveNextItem, New ToolStripSeparator(), _addItem, _editItem, _deleteItem})
        ' SelectionChangeCommitted fires only on a user's pick, not when code sets SelectedIndex,
        ' so ResetCurrent selecting the source's position does not loop back into moving it.
        AddHandler _cboNavigator.ComboBox.SelectionChangeCommitted, AddressOf OnCboNavigatorCommitted
        ' Sets the no-source state: position "0", "of 0", moving, the combo, Edit and Delete
        ' disabled, Add enabled.
        RefreshItems()
    End Sub

    Public ReadOnly Property lblNavigatorLeft As ToolStripLabel
        Get
            Return _lblNavigatorLeft
        End Get
    End Property

    Public ReadOnly Property cboNavigator As ToolStripComboBox
        Get
            Return _cboNavigator
        End Get
    End Property

    Public ReadOnly Property BindingNavigatorPositionItem As ToolStripLabel
        Get
            Return _positionItem
        End Get
    End Property

    Public Property NavigatorLabelText As String
        Get
            Return _lblNavigatorLeft.Text
        End Get
        Set(ByVal value As String)
            _lblNavigatorLeft.Text = value
        End Set
    End Property

    Public Property BindingSource As BindingSource
        Get
            Return _bindingSource
        End Get
        Set(ByVal value As BindingSource)
            _bindingSource = value
            ' The combo lists the source's own items, so its indexes match the source's positions;
            ' OnCboNavigatorCommitted and ResetCurrent rely on that.
            _cboNavigator.ComboBox.DataSource = value
            RefreshItems()
        End Set
    End Property

    Public Property DisplayMember As String
        Get
            Return _cboNavigator.ComboBox.DisplayMember
        End Get
        Set(ByVal value As String)
            ' Mono connects a combo box to a source it was given before it had a binding context only when a
            ' member changes, without loading the items: the source is handed on again so that they load.
            _cboNavigator.ComboBox.DataSource = Nothing
            _cboNavigator.ComboBox.DisplayMember = value
            ' Handed on even when Nothing, so a DisplayMember set before BindingSource leaves the
            ' combo empty until BindingSource is set.
            _cboNavigator.ComboBox.DataSource = _bindingSource
        End Set
    End Property

    Public Property ValueMember As String
        Get
            Return _cboNavigator.ComboBox.ValueMember
        End Get
        Set(ByVal value As String)
            ' Only forwarded: the navigator moves the source by index, never by value.
            _cboNavigator.ComboBox.ValueMember = value
        End Set
    End Property

    Public Property EnableNavigation As Boolean
        Get
            Return _enableNavigation
        End Get
        Set(ByVal value As Boolean)
            _enableNavigation = value
            ' Refreshed at once so the buttons follow; BaseClass_Navigator_Form sets this True
            ' again after a delete.
            RefreshItems()
        End Set
    End Property

#Region "Add, Edit, Delete"
    ''' <summary>
    ''' Used shows or hides the button, while the enabled flag only greys it; RefreshItems never
    ''' touches Visible, so the two stay independent.
    ''' </summary>
    Public Property NavigatorAddIsUsed As Boolean
        Get
            Return _addItem.Visible
        End Get
        Set(ByVal value As Boolean)
            _addItem.Visible = value
        End Set
    End Property

    Public Property NavigatorAddIsEnabled As Boolean
        Get
            Return _addIsEnabled
        End Get
        Set(ByVal value As Boolean)
            _addIsEnabled = value
            RefreshItems()
        End Set
    End Property

    Public Property NavigatorEditIsUsed As Boolean
        Get
            Return _editItem.Visible
        End Get
        Set(ByVal value As Boolean)
            _editItem.Visible = value
        End Set
    End Property

    Public Property NavigatorEditIsEnabled As Boolean
        Get
            Return _editIsEnabled
        End Get
        Set(ByVal value As Boolean)
            _editIsEnabled = value
            RefreshItems()
        End Set
    End Property

    Public Property NavigatorDeleteIsUsed As Boolean
        Get
            Return _deleteItem.Visible
        End Get
        Set(ByVal value As Boolean)
            _deleteItem.Visible = value
        End Set
    End Property

    Public Property NavigatorDeleteIsEnabled As Boolean
        Get
            Return _deleteIsEnabled
        End Get
        Set(ByVal value As Boolean)
            _deleteIsEnabled = value
            RefreshItems()
        End Set
    End Property
#End Region

    ''' <summary>Shows the current item again (its text may have changed) and brings the buttons up to date.</summary>
    Public Sub ResetCurrent()
        ' Only with items, since an empty source has no current item to reset and no index to
        ' select.
        If _bindingSource IsNot Nothing AndAlso _bindingSource.Count > 0 Then
            _bindingSource.ResetCurrentItem()
            ' Guarded because the combo may hold fewer items than the source; setting
            ' SelectedIndex past its last item would throw.
            If _cboNavigator.ComboBox.Items.Count > _bindingSource.Position Then _cboNavigator.ComboBox.SelectedIndex = _bindingSource.Position
        End If
        RefreshItems()
    End Sub

    Private Sub RefreshItems()
        ' Without a source the buttons act as for an empty list at position -1.
        Dim count As Integer = If(_bindingSource Is Nothing, 0, _bindingSource.Count)
        Dim position As Integer = If(_bindingSource Is Nothing, -1, _bindingSource.Position)
        _movePreviousItem.Enabled = _enableNavigation AndAlso position > 0
        ' Example: 3 items at position 2 gives 2 < 2, False, so next is off on the last item; with
        ' no items, -1 < -1 keeps it off too.
        _moveNextItem.Enabled = _enableNavigation AndAlso position < count - 1
        _cboNavigator.Enabled = _enableNavigation AndAlso count > 0
        ' Shown one-based: position 0 of 3 reads "1" and "of 3"; an empty list reads "0" whatever
        ' its position.
        _positionItem.Text = If(count = 0, "0", (position + 1).ToString())
        _countItem.Text = "of " & count.ToString()
        ' Add is locked with moving as well as by its right; Edit and Delete need only their right
        ' and at least one item.
        _addItem.Enabled = _enableNavigation AndAlso _addIsEnabled
        _editItem.Enabled = _editIsEnabled AndAlso count > 0
        _deleteItem.Enabled = _deleteIsEnabled AndAlso count > 0
    End Sub

    ''' <summary>
    ''' Any change to the list, the position or the data source reruns RefreshItems, so moves made
    ''' by code rather than these buttons also update the position text and buttons.
    ''' </summary>
    Private Sub OnBindingSourceChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _bindingSource.PositionChanged, _bindingSource.ListChanged, _bindingSource.DataSourceChanged
        RefreshItems()
    End Sub

    Private Sub OnMovePrevious(ByVal sender As Object, ByVal e As EventArgs) Handles _movePreviousItem.Click
        If _bindingSource Is Nothing Then Return
        ' The source moves before the event is raised, so the form's handler (EndEditing in
        ' BaseClass_Navigator_Form) acts on the new position.
        _bindingSource.MovePrevious()
        RaiseEvent MovePreviousItemClick(Me, e)
    End Sub

    Private Sub OnMoveNext(ByVal sender As Object, ByVal e As EventArgs) Handles _moveNextItem.Click
        If _bindingSource Is Nothing Then Return
        _bindingSource.MoveNext()
        RaiseEvent MoveNextItemClick(Me, e)
    End Sub

    Private Sub OnCboNavigatorCommitted(ByVal sender As Object, ByVal e As EventArgs)
        ' A pick of -1 leaves the position alone, but the event is still raised.
        If _bindingSource IsNot Nothing AndAlso _cboNavigator.ComboBox.SelectedIndex >= 0 Then _bindingSource.Position = _cboNavigator.ComboBox.SelectedIndex
        RaiseEvent CboNavigatorSelectedIndexChanged(Me, e)
    End Sub

    ''' <summary>
    ''' Add, Edit and Delete change nothing here; the form handling the event does the work, and its
    ''' rights decide whether the button is enabled.
    ''' </summary>
    Private Sub OnAdd(ByVal sender As Object, ByVal e As EventArgs) Handles _addItem.Click
        RaiseEvent AddNewItemClick(Me, e)
    End Sub

    Private Sub OnEdit(ByVal sender As Object, ByVal e As EventArgs) Handles _editItem.Click
        RaiseEvent EditItemClick(Me, e)
    End Sub

    Private Sub OnDelete(ByVal sender As Object, ByVal e As EventArgs) Handles _deleteItem.Click
        RaiseEvent DeleteItemClick(Me, e)
    End Sub

End Class
