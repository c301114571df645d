''' <summary>
''' A small pop-up view (the size calculator, the check-digit tool, the full UPC file) with a status
''' bar (barBaseStatus) whose label (lblBaseStatus) shows the pop-up's progress.
''' </summary>
Public Class BaseClass_Simple_Popup
    Inherits BaseClass_Form

    Protected WithEvents barBaseStatus As StatusStrip
    Protected WithEvents lblBaseStatus As ToolStripStatusLabel

    Public Sub New()
        MyBase.New()
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        lblBaseStatus = New ToolStripStatusLabel() With {.Name = "lblBaseStatus"}
        barBaseStatus = New StatusStrip() With {.Name = "barBaseStatus", .SizingGrip = False}
        barBaseStatus.Items.Add(lblBaseStatus)
        Me.Controls.Add(barBaseStatus)
    End Sub

End Class
