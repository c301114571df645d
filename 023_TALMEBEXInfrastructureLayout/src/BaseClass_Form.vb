''' <summary>
''' Base of every Food Management view. It holds the user's rights on the view (_canAdd, _canEdit,
''' _canDelete, set by the view from its ViewName's unit permission) and applies them through
''' SetSecurity when the view is shown; txtFocus takes the focus so that the field being edited
''' writes its value back; lblModifiedUser and lblModifiedDate show who last changed the record.
''' </summary>
Public Class BaseClass_Form
    Inherits Form

    Protected _canAdd As Boolean
    Protected _canEdit As Boolean
    Protected _canDelete As Boolean
    ''' <summary>Whether the view validates the current item as it changes (while adding or editing).</summary>
    Protected _enableValidate As Boolean

    Protected WithEvents txtFocus As TextBox
    Protected WithEvents lblModifiedUser As Label
    Protected WithEvents lblModifiedDate As Label

    Private _headerText As String = String.Empty

    Public Sub New()
        Me.SuspendLayout()
        Me.KeyPreview = True
        txtFocus = New TextBox() With {.Name = "txtFocus", .Location = New Point(-100, -100), .Size = New Size(10, 20), .TabStop = False}
        lblModifiedUser = New Label() With {.Name = "lblModifiedUser", .AutoSize = True, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
        lblModifiedDate = New Label() With {.Name = "lblModifiedDate", .AutoSize = True, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
        lblModifiedUser.Location = New Point(8, Me.ClientSize.Height - 20)
        lblModifiedDate.Location = New Point(200, Me.ClientSize.Height - 20)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {txtFocus, lblModifiedUser, lblModifiedDate})
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>The view's name in the unit permissions.</summary>
    Public Property ViewName As String = String.Empty

    ''' <summary>The view's title.</summary>
    Public Property HeaderText As String
        Get
            Return _headerText
        End Get
        Set(ByVal value As String)
            _headerText = value
            Me.Text = value
        End Set
    End Property

    ''' <summary>Locks (True) or opens (False) the view's fields for editing.</summary>
    Protected Overridable Sub MakeReadOnly(ByVal value As Boolean)
    End Sub

    ''' <summary>Applies _canAdd, _canEdit and _canDelete to the view.</summary>
    Protected Overridable Sub SetSecurity()
    End Sub

    ''' <summary>Deletes the current item; False when the user declines.</summary>
    Protected Overridable Function DeleteItem() As Boolean
        Return True
    End Function

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        SetSecurity()
        MyBase.OnShown(e)
    End Sub

    ''' <summary>
    ''' Gives a binding source its DataMember again, with no data source until the view binds one. Mono's
    ''' BindingSource drops a DataMember that the designer sets together with a type as DataSource (it looks the
    ''' member up on System.Type itself); the views call this after InitializeComponent.
    ''' </summary>
    Protected Shared Sub KeepDataMember(ByVal source As BindingSource, ByVal dataMember As String)
        source.DataSource = Nothing
        source.DataMember = dataMember
    End Sub

End Class
