Namespace TALMEBEX.FoodManagement.Food
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class FullUPCFile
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
            Me.chkIncludePGP = New TALMEBEX.Infrastructure.Control.ToggleCheckBox()
            Me.btnSubmit = New System.Windows.Forms.Button
            Me.btnCancel = New System.Windows.Forms.Button
            Me.SuspendLayout()
            '
            'lblModifiedUser
            '
            Me.lblModifiedUser.Location = New System.Drawing.Point(-12, 171)
            Me.lblModifiedUser.UseMnemonic = False
            '
            'lblModifiedDate
            '
            Me.lblModifiedDate.Location = New System.Drawing.Point(168, 171)
            Me.lblModifiedDate.UseMnemonic = False
            '
            'chkIncludePGP
            '
            Me.chkIncludePGP.ActiveControl = False
            Me.chkIncludePGP.AllowNull = True
            Me.chkIncludePGP.AutoSize = True
            Me.chkIncludePGP.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
            Me.chkIncludePGP.ChildControl = Nothing
            Me.chkIncludePGP.ControlName = Nothing
            Me.chkIncludePGP.IsReadOnly = False
            Me.chkIncludePGP.Location = New System.Drawing.Point(72, 72)
            Me.chkIncludePGP.Name = "chkIncludePGP"
            Me.chkIncludePGP.ReadOnly = False
            Me.chkIncludePGP.Reverse = False
            Me.chkIncludePGP.Size = New System.Drawing.Size(152, 17)
            Me.chkIncludePGP.TabIndex = 7
            Me.chkIncludePGP.Text = "Include Peer Group Pricing"
            Me.chkIncludePGP.UseVisualStyleBackColor = True
            '
            'btnSubmit
            '
            Me.btnSubmit.Location = New System.Drawing.Point(60, 121)
            Me.btnSubmit.Name = "btnSubmit"
            Me.btnSubmit.Size = New System.Drawing.Size(75, 23)
            Me.btnSubmit.TabIndex = 8
            Me.btnSubmit.Text = "Submit"
            Me.btnSubmit.UseVisualStyleBackColor = True
            '
            'btnCancel
            '
            Me.btnCancel.Location = New System.Drawing.Point(156, 121)
            Me.btnCancel.Name = "btnCancel"
            Me.btnCancel.Size = New System.Drawing.Size(75, 23)
            Me.btnCancel.TabIndex = 9
            Me.btnCancel.Text = "Cancel"
            Me.btnCancel.UseVisualStyleBackColor = True
            '
            'FullUPCFile
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.ClientSize = New System.Drawing.Size(304, 205)
            Me.Controls.Add(Me.chkIncludePGP)
            Me.Controls.Add(Me.btnSubmit)
            Me.Controls.Add(Me.btnCancel)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
            Me.Name = "FullUPCFile"
            Me.Text = "Full UPC File"
            Me.Controls.SetChildIndex(Me.btnCancel, 0)
            Me.Controls.SetChildIndex(Me.btnSubmit, 0)
            Me.Controls.SetChildIndex(Me.chkIncludePGP, 0)
            Me.Controls.SetChildIndex(Me.lblModifiedDate, 0)
            Me.Controls.SetChildIndex(Me.lblModifiedUser, 0)
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub
        Friend WithEvents chkIncludePGP As TALMEBEX.Infrastructure.Control.ToggleCheckBox
        Friend WithEvents btnSubmit As System.Windows.Forms.Button
        Friend WithEvents btnCancel As System.Windows.Forms.Button
    End Class
End Namespace
