''' <summary>
''' The views' combo box. MyList is every entry (so a saved value whose code is no longer active
''' still shows); MyActiveList is what the user may pick: choosing an entry outside it puts the
''' value back. ReadOnly keeps the user from changing the value. NullableValue is the selected
''' value, or Nothing when nothing is selected.
''' </summary>
Public Class WICComboBox
    Inherits ComboBox

    Private _myList As Object
    Private _myActiveList As Object
    Private _readOnly As Boolean
    Private _valueOnEnter As Object
    Private _normalBackColor As Color = SystemColors.Window

    Public Event NullableValueChanged As EventHandler

    ''' <summary>Whether no selection is a valid value.</summary>
    Public Property AllowNull As Boolean

    ''' <summary>The input type given by the designer.</summary>
    Public Property Type As AcceptedType

    ''' <summary>Every entry; it becomes the data source, shown through DisplayMember/ValueMember.</summary>
    <Browsable(False)>
    Public Property MyList As Object
        Get
            Return _myList
        End Get
        Set(ByVal value As Object)
            _myList = value
            If value IsNot Nothing Then Me.DataSource = value
        End Set
    End Property

    ''' <summary>The entries the user may choose; Nothing lets every entry of MyList be chosen.</summary>
    <Browsable(False)>
    Public Property MyActiveList As Object
        Get
            Return _myActiveList
        End Get
        Set(ByVal value As Object)
            _myActiveList = value
        End Set
    End Property

    Public Property [ReadOnly] As Boolean
        Get
            Return _readOnly
        End Get
        Set(ByVal value As Boolean)
            If value = _readOnly Then Return
            If value Then _normalBackColor = Me.BackColor
            _readOnly = value
            Me.BackColor = If(value, SystemColors.Control, _normalBackColor)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property NullableValue As Object
        Get
            If Me.SelectedIndex < 0 Then Return Nothing
            Return Me.SelectedValue
        End Get
        Set(ByVal value As Object)
            If value Is Nothing Then
                Me.SelectedIndex = -1
            Else
                Me.SelectedValue = value
            End If
        End Set
    End Property

    ''' <summary>Whether the user may choose an entry with this value.</summary>
    Public Function IsActiveValue(ByVal value As Object) As Boolean
        Dim active As IEnumerable = TryCast(_myActiveList, IEnumerable)
        If active Is Nothing OrElse value Is Nothing Then Return True
        For Each item As Object In active
            If Object.Equals(MemberValue(item, Me.ValueMember), value) Then Return True
        Next
        Return False
    End Function

    Protected Overrides Sub OnEnter(ByVal e As EventArgs)
        _valueOnEnter = Me.SelectedValue
        MyBase.OnEnter(e)
    End Sub

    Protected Overrides Sub OnSelectionChangeCommitted(ByVal e As EventArgs)
        If _readOnly OrElse Not (Object.Equals(Me.SelectedValue, _valueOnEnter) OrElse IsActiveValue(Me.SelectedValue)) Then
            Me.SelectedValue = _valueOnEnter
            Return
        End If
        _valueOnEnter = Me.SelectedValue
        MyBase.OnSelectionChangeCommitted(e)
    End Sub

    Protected Overrides Sub OnSelectedValueChanged(ByVal e As EventArgs)
        MyBase.OnSelectedValueChanged(e)
        RaiseEvent NullableValueChanged(Me, e)
    End Sub

    Protected Overrides Sub OnDropDown(ByVal e As EventArgs)
        MyBase.OnDropDown(e)
        If _readOnly Then Me.DroppedDown = False
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        If _readOnly AndAlso e.KeyCode <> Keys.Tab Then
            e.Handled = True
            e.SuppressKeyPress = True
            Return
        End If
        If AllowNull AndAlso e.KeyCode = Keys.Delete Then
            Me.SelectedIndex = -1
            e.Handled = True
            Return
        End If
        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        If _readOnly Then
            e.Handled = True
            Return
        End If
        MyBase.OnKeyPress(e)
    End Sub

    Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
        If Not _readOnly Then MyBase.OnMouseWheel(e)
    End Sub

End Class
