''' <summary>
''' A view of records under a category: the header panel (pnlHeader) holds the category navigator
''' (bngPrimary, which only moves through its BindingSource) above the view's own navigator.
''' </summary>
Public Class BaseClass_HeaderNavigator_Form
    Inherits BaseClass_Navigator_Form

    Protected WithEvents pnlHeader As Panel
    Protected WithEvents bngPrimary As BaseNavigator

    Public Sub New()
        MyBase.New()
        Me.SuspendLayout()
        pnlHeader = New Panel() With {.Name = "pnlHeader", .Location = New Point(0, 0), .Size = New Size(800, 78), .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right}
        bngPrimary = New BaseNavigator() With {.Name = "bngPrimary", .NavigatorAddIsUsed = False, .NavigatorEditIsUsed = False, .NavigatorDeleteIsUsed = False}
        pnlHeader.Controls.Add(bngPrimary)
        baseNavigatorUserControl.Dock = DockStyle.None
        baseNavigatorUserControl.Location = New Point(0, 81)
        Me.Controls.Add(pnlHeader)
        Me.ResumeLayout(False)
    End Sub

End Class
