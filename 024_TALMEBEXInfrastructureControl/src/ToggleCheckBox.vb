''' <summary>
''' The views' check box. ReadOnly (IsReadOnly is the same setting) keeps the user from
''' changing it. A ChildControl is enabled while the box is checked (while unchecked when
''' Reverse is set).
''' </summary>
Public Class ToggleCheckBox
    Inherits CheckBox

    Private _readOnly As Boolean
    Private _childControl As System.Windows.Forms.Control

    Public Property ActiveControl As Boolean
    Public Property AllowNull As Boolean
    Public Property ControlName As String
    Public Property Reverse As Boolean

    Public Property ChildControl As System.Windows.Forms.Control
        Get
            Return _childControl
        End Get
        Set(ByVal value As System.Windows.Forms.Control)
            _childControl = value
            UpdateChild()
        End Set
    End Property

    Public Property [ReadOnly] As Boolean
        Get
            Return _readOnly
        End Get
        Set(ByVal value As Boolean)
            _readOnly = value
            Me.AutoCheck = Not value
        End Set
    End Property

    Public Property IsReadOnly As Boolean
        Get
            Return Me.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            Me.ReadOnly = value
        End Set
    End Property

    Protected Overrides Sub OnCheckedChanged(ByVal e As EventArgs)
        MyBase.OnCheckedChanged(e)
        UpdateChild()
    End Sub

    Private Sub UpdateChild()
        If _childControl IsNot Nothing Then _childControl.Enabled = (Me.Checked <> Reverse)
    End Sub

End Class
