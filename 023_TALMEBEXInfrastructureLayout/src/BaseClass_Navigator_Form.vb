''' <summary>
''' A view of one list of records with its navigator (baseNavigatorUserControl, also
''' NavigatorControl). Add adds an item to the navigator's BindingSource and opens the fields,
''' Edit opens them, Delete asks the view (DeleteItem) and closes them again; both turn on
''' validation. Moving to another record closes the fields and turns validation off. SetSecurity
''' enables Add, Edit and Delete from the rights.
''' </summary>
Public Class BaseClass_Navigator_Form
    Inherits BaseClass_Form

    Protected WithEvents baseNavigatorUserControl As BaseNavigator

    Public Sub New()
        MyBase.New()
        baseNavigatorUserControl = New BaseNavigator() With {.Name = "baseNavigatorUserControl"}
        Me.Controls.Add(baseNavigatorUserControl)
    End Sub

    Protected ReadOnly Property NavigatorControl As BaseNavigator
        Get
            Return baseNavigatorUserControl
        End Get
    End Property

    Protected Overrides Sub SetSecurity()
        NavigatorControl.NavigatorAddIsEnabled = _canAdd
        NavigatorControl.NavigatorEditIsEnabled = _canEdit
        NavigatorControl.NavigatorDeleteIsEnabled = _canDelete
    End Sub

    Protected Overridable Sub OnAddNewItemClick()
        Dim items As BindingSource = NavigatorControl.BindingSource
        If items Is Nothing Then Return
        ' The designers turn the binding sources' AllowNew off (no rows added from the bound controls): Add is
        ' what adds, and a view that allows no adding disables it.
        items.AllowNew = True
        _enableValidate = True
        MakeReadOnly(False)
        Dim added As Object = items.AddNew()
        items.EndEdit()
        ' The new item becomes the current one (Mono's BindingSource.AddNew leaves the position where it was).
        items.Position = items.IndexOf(added)
    End Sub

    Protected Overridable Sub OnEditItemClick()
        _enableValidate = True
        MakeReadOnly(False)
    End Sub

    Protected Overridable Sub OnMoveNextItemClick()
        EndEditing()
    End Sub

    Protected Overridable Sub OnMovePreviousItemClick()
        EndEditing()
    End Sub

    Protected Overridable Sub OnCboNavigatorSelectedIndexChanged()
        EndEditing()
    End Sub

    Private Sub EndEditing()
        _enableValidate = False
        MakeReadOnly(True)
    End Sub

    Private Sub OnNavigatorMoveNext(ByVal sender As Object, ByVal e As EventArgs) Handles baseNavigatorUserControl.MoveNextItemClick
        OnMoveNextItemClick()
    End Sub

    Private Sub OnNavigatorMovePrevious(ByVal sender As Object, ByVal e As EventArgs) Handles baseNavigatorUserControl.MovePreviousItemClick
        OnMovePreviousItemClick()
    End Sub

    Private Sub OnNavigatorSelection(ByVal sender As Object, ByVal e As EventArgs) Handles baseNavigatorUserControl.CboNavigatorSelectedIndexChanged
        OnCboNavigatorSelectedIndexChanged()
    End Sub

    Private Sub OnNavigatorAdd(ByVal sender As Object, ByVal e As EventArgs) Handles baseNavigatorUserControl.AddNewItemClick
        OnAddNewItemClick()
    End Sub

    Private Sub OnNavigatorEdit(ByVal sender As Object, ByVal e As EventArgs) Handles baseNavigatorUserControl.EditItemClick
        OnEditItemClick()
    End Sub

    Private Sub OnNavigatorDelete(ByVal sender As Object, ByVal e As EventArgs) Handles baseNavigatorUserControl.DeleteItemClick
        If DeleteItem() Then
            NavigatorControl.EnableNavigation = True
            EndEditing()
            SetSecurity()
        End If
    End Sub

End Class
