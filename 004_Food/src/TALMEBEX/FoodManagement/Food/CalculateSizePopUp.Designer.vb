Namespace TALMEBEX.FoodManagement.Food
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CalculateSizePopUp
    Inherits TALMEBEX.Infrastructure.Layout.BaseClass_Simple_Popup

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtNumber = New System.Windows.Forms.TextBox
        Me.btnClose = New System.Windows.Forms.Button
        Me.lblUnit = New System.Windows.Forms.Label
        Me.cboUnit = New TALMEBEX.Infrastructure.Control.WICComboBox
        Me.lblNumber = New System.Windows.Forms.Label
        Me.extPopupBase = New TALMEBEX.Infrastructure.Control.WICExtender
        Me.hlpHelp = New System.Windows.Forms.HelpProvider
        Me.SuspendLayout()
        '
        'lblModifiedUser
        '
        Me.lblModifiedUser.Location = New System.Drawing.Point(-253, 142)
        Me.extPopupBase.SetRequired(Me.lblModifiedUser, False)
        '
        'lblModifiedDate
        '
        Me.lblModifiedDate.Location = New System.Drawing.Point(2, 142)
        Me.extPopupBase.SetRequired(Me.lblModifiedDate, False)
        '
        'txtNumber
        '
        Me.extPopupBase.SetCanBeNegative(Me.txtNumber, False)
        Me.extPopupBase.SetIntegerLength(Me.txtNumber, CType(5, Byte))
        Me.txtNumber.Location = New System.Drawing.Point(79, 12)
        Me.txtNumber.MaxLength = 5
        Me.txtNumber.Name = "txtNumber"
        Me.txtNumber.Size = New System.Drawing.Size(75, 20)
        Me.txtNumber.TabIndex = 1
        Me.extPopupBase.SetValueType(Me.txtNumber, TALMEBEX.Infrastructure.Control.AcceptedType.PositiveInteger)
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnClose.Location = New System.Drawing.Point(130, 112)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lblUnit
        '
        Me.lblUnit.AutoSize = True
        Me.lblUnit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUnit.Location = New System.Drawing.Point(44, 52)
        Me.lblUnit.Name = "lblUnit"
        Me.extPopupBase.SetRequired(Me.lblUnit, False)
        Me.lblUnit.Size = New System.Drawing.Size(26, 13)
        Me.lblUnit.TabIndex = 2
        Me.lblUnit.Text = "Unit"
        '
        'cboUnit
        '
        Me.cboUnit.AllowNull = False
        Me.cboUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnit.FormattingEnabled = True
        Me.cboUnit.Location = New System.Drawing.Point(79, 49)
        Me.cboUnit.MyActiveList = Nothing
        Me.cboUnit.MyList = Nothing
        Me.cboUnit.Name = "cboUnit"
        Me.cboUnit.ReadOnly = False
        Me.cboUnit.Size = New System.Drawing.Size(149, 21)
        Me.cboUnit.TabIndex = 3
        Me.cboUnit.Type = TALMEBEX.Infrastructure.Control.AcceptedType.Type
        '
        'lblNumber
        '
        Me.lblNumber.AutoSize = True
        Me.lblNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNumber.Location = New System.Drawing.Point(26, 12)
        Me.lblNumber.Name = "lblNumber"
        Me.extPopupBase.SetRequired(Me.lblNumber, False)
        Me.lblNumber.Size = New System.Drawing.Size(44, 13)
        Me.lblNumber.TabIndex = 0
        Me.lblNumber.Text = "Number"
        '
        'hlpHelp
        '
        Me.hlpHelp.HelpNamespace = "TALMEBEX_Help.chm"
        '
        'CalculateSizePopUp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(257, 163)
        Me.Controls.Add(Me.txtNumber)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblUnit)
        Me.Controls.Add(Me.lblNumber)
        Me.Controls.Add(Me.cboUnit)
        Me.hlpHelp.SetHelpKeyword(Me, "/Food_Management_Panels/Calculate_Size_Pop-up_Window.htm")
        Me.hlpHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Name = "CalculateSizePopUp"
        Me.hlpHelp.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Calculate Size"
        Me.Controls.SetChildIndex(Me.cboUnit, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedDate, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedUser, 0)
        Me.Controls.SetChildIndex(Me.lblNumber, 0)
        Me.Controls.SetChildIndex(Me.lblUnit, 0)
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.txtNumber, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents extPopupBase As TALMEBEX.Infrastructure.Control.WICExtender
    Friend WithEvents txtNumber As System.Windows.Forms.TextBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents cboUnit As TALMEBEX.Infrastructure.Control.WICComboBox
    Friend WithEvents lblUnit As System.Windows.Forms.Label
    Friend WithEvents lblNumber As System.Windows.Forms.Label
    Friend WithEvents hlpHelp As System.Windows.Forms.HelpProvider
End Class
End Namespace
