Namespace TALMEBEX.FoodManagement.Food
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CheckDigitToolPopup
#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ' Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblUPCFormat = New System.Windows.Forms.Label
        Me.lblUPCFormatValue = New System.Windows.Forms.Label
        Me.lblDigitsToInput = New System.Windows.Forms.Label
        Me.lblDigitsToInputValue = New System.Windows.Forms.Label
        Me.txtUPCNumber = New System.Windows.Forms.TextBox
        Me.lblSearchField = New System.Windows.Forms.Label
        Me.lblCheckDigitValue = New System.Windows.Forms.Label
        Me.lblCheckDigit = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.extPopupBase = New TALMEBEX.Infrastructure.Control.WICExtender(Me.components)
        Me.lblStoredUPC = New System.Windows.Forms.Label
        Me.hlpHelp = New System.Windows.Forms.HelpProvider
        Me.SuspendLayout()
        '
        'lblModifiedUser
        '
        Me.lblModifiedUser.Location = New System.Drawing.Point(67, 198)
        Me.extPopupBase.SetNeverResize(Me.lblModifiedUser, False)
        Me.extPopupBase.SetRequired(Me.lblModifiedUser, False)
        Me.lblModifiedUser.Size = New System.Drawing.Size(50, 14)
        Me.lblModifiedUser.TabIndex = 11
        Me.lblModifiedUser.UseMnemonic = False
        '
        'lblModifiedDate
        '
        Me.lblModifiedDate.Location = New System.Drawing.Point(189, 198)
        Me.extPopupBase.SetNeverResize(Me.lblModifiedDate, False)
        Me.extPopupBase.SetRequired(Me.lblModifiedDate, False)
        Me.lblModifiedDate.TabIndex = 12
        Me.lblModifiedDate.UseMnemonic = False
        '
        'lblUPCFormat
        '
        Me.lblUPCFormat.Location = New System.Drawing.Point(48, 27)
        Me.lblUPCFormat.Name = "lblUPCFormat"
        Me.extPopupBase.SetNeverResize(Me.lblUPCFormat, False)
        Me.extPopupBase.SetRequired(Me.lblUPCFormat, False)
        Me.lblUPCFormat.Size = New System.Drawing.Size(105, 13)
        Me.lblUPCFormat.TabIndex = 0
        Me.lblUPCFormat.Text = "Format:"
        Me.lblUPCFormat.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblUPCFormat.UseMnemonic = False
        '
        'lblUPCFormatValue
        '
        Me.lblUPCFormatValue.Location = New System.Drawing.Point(159, 27)
        Me.lblUPCFormatValue.Name = "lblUPCFormatValue"
        Me.extPopupBase.SetNeverResize(Me.lblUPCFormatValue, False)
        Me.extPopupBase.SetRequired(Me.lblUPCFormatValue, False)
        Me.lblUPCFormatValue.Size = New System.Drawing.Size(100, 13)
        Me.lblUPCFormatValue.TabIndex = 1
        Me.lblUPCFormatValue.UseMnemonic = False
        '
        'lblDigitsToInput
        '
        Me.lblDigitsToInput.Location = New System.Drawing.Point(48, 53)
        Me.lblDigitsToInput.Name = "lblDigitsToInput"
        Me.extPopupBase.SetNeverResize(Me.lblDigitsToInput, False)
        Me.extPopupBase.SetRequired(Me.lblDigitsToInput, False)
        Me.lblDigitsToInput.Size = New System.Drawing.Size(105, 13)
        Me.lblDigitsToInput.TabIndex = 2
        Me.lblDigitsToInput.Text = "Digits To Input:"
        Me.lblDigitsToInput.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDigitsToInput.UseMnemonic = False
        '
        'lblDigitsToInputValue
        '
        Me.lblDigitsToInputValue.Location = New System.Drawing.Point(159, 53)
        Me.lblDigitsToInputValue.Name = "lblDigitsToInputValue"
        Me.extPopupBase.SetNeverResize(Me.lblDigitsToInputValue, False)
        Me.extPopupBase.SetRequired(Me.lblDigitsToInputValue, False)
        Me.lblDigitsToInputValue.Size = New System.Drawing.Size(100, 13)
        Me.lblDigitsToInputValue.TabIndex = 3
        Me.lblDigitsToInputValue.UseMnemonic = False
        '
        'txtUPCNumber
        '
        Me.extPopupBase.SetCanBeNegative(Me.txtUPCNumber, False)
        Me.extPopupBase.SetIntegerLength(Me.txtUPCNumber, CType(0, Byte))
        Me.txtUPCNumber.Location = New System.Drawing.Point(159, 93)
        Me.txtUPCNumber.MaxLength = 16
        Me.txtUPCNumber.Name = "txtUPCNumber"
        Me.txtUPCNumber.Size = New System.Drawing.Size(100, 20)
        Me.txtUPCNumber.TabIndex = 5
        Me.extPopupBase.SetValueType(Me.txtUPCNumber, TALMEBEX.Infrastructure.Control.AcceptedType.NumericBasic)
        '
        'lblSearchField
        '
        Me.lblSearchField.ForeColor = System.Drawing.Color.Red
        Me.lblSearchField.Location = New System.Drawing.Point(43, 96)
        Me.lblSearchField.Name = "lblSearchField"
        Me.extPopupBase.SetNeverResize(Me.lblSearchField, False)
        Me.extPopupBase.SetRequired(Me.lblSearchField, False)
        Me.lblSearchField.Size = New System.Drawing.Size(110, 13)
        Me.lblSearchField.TabIndex = 4
        Me.lblSearchField.Text = "*UPC/PLU Number"
        Me.lblSearchField.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblSearchField.UseMnemonic = False
        '
        'lblCheckDigitValue
        '
        Me.lblCheckDigitValue.Location = New System.Drawing.Point(159, 133)
        Me.lblCheckDigitValue.Name = "lblCheckDigitValue"
        Me.extPopupBase.SetNeverResize(Me.lblCheckDigitValue, False)
        Me.extPopupBase.SetRequired(Me.lblCheckDigitValue, False)
        Me.lblCheckDigitValue.Size = New System.Drawing.Size(100, 13)
        Me.lblCheckDigitValue.TabIndex = 7
        Me.lblCheckDigitValue.UseMnemonic = False
        '
        'lblCheckDigit
        '
        Me.lblCheckDigit.Location = New System.Drawing.Point(48, 133)
        Me.lblCheckDigit.Name = "lblCheckDigit"
        Me.extPopupBase.SetNeverResize(Me.lblCheckDigit, False)
        Me.extPopupBase.SetRequired(Me.lblCheckDigit, False)
        Me.lblCheckDigit.Size = New System.Drawing.Size(105, 13)
        Me.lblCheckDigit.TabIndex = 6
        Me.lblCheckDigit.Text = "Check Digit:"
        Me.lblCheckDigit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblCheckDigit.UseMnemonic = False
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(167, 172)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "Cance&l"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(61, 172)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 9
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'lblStoredUPC
        '
        Me.lblStoredUPC.Location = New System.Drawing.Point(13, 151)
        Me.lblStoredUPC.Name = "lblStoredUPC"
        Me.extPopupBase.SetNeverResize(Me.lblStoredUPC, False)
        Me.extPopupBase.SetRequired(Me.lblStoredUPC, False)
        Me.lblStoredUPC.Size = New System.Drawing.Size(104, 13)
        Me.lblStoredUPC.TabIndex = 8
        Me.lblStoredUPC.UseMnemonic = False
        Me.lblStoredUPC.Visible = False
        '
        'hlpHelp
        '
        Me.hlpHelp.HelpNamespace = "TALMEBEX_Help.chm"
        '
        'CheckDigitToolPopup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(303, 243)
        Me.Controls.Add(Me.lblStoredUPC)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblCheckDigitValue)
        Me.Controls.Add(Me.lblCheckDigit)
        Me.Controls.Add(Me.txtUPCNumber)
        Me.Controls.Add(Me.lblSearchField)
        Me.Controls.Add(Me.lblDigitsToInputValue)
        Me.Controls.Add(Me.lblDigitsToInput)
        Me.Controls.Add(Me.lblUPCFormatValue)
        Me.Controls.Add(Me.lblUPCFormat)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.hlpHelp.SetHelpKeyword(Me, "/Food_Management_Panels/Check_Digit_Tool_Pop-up.htm")
        Me.hlpHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Name = "CheckDigitToolPopup"
        Me.hlpHelp.SetShowHelp(Me, True)
        Me.Text = "Check Digit Tool"
        Me.Controls.SetChildIndex(Me.lblModifiedDate, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedUser, 0)
        Me.Controls.SetChildIndex(Me.lblUPCFormat, 0)
        Me.Controls.SetChildIndex(Me.lblUPCFormatValue, 0)
        Me.Controls.SetChildIndex(Me.lblDigitsToInput, 0)
        Me.Controls.SetChildIndex(Me.lblDigitsToInputValue, 0)
        Me.Controls.SetChildIndex(Me.lblSearchField, 0)
        Me.Controls.SetChildIndex(Me.txtUPCNumber, 0)
        Me.Controls.SetChildIndex(Me.lblCheckDigit, 0)
        Me.Controls.SetChildIndex(Me.lblCheckDigitValue, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.Controls.SetChildIndex(Me.btnOK, 0)
        Me.Controls.SetChildIndex(Me.lblStoredUPC, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblUPCFormat As System.Windows.Forms.Label
    Friend WithEvents lblUPCFormatValue As System.Windows.Forms.Label
    Friend WithEvents lblDigitsToInput As System.Windows.Forms.Label
    Friend WithEvents lblDigitsToInputValue As System.Windows.Forms.Label
    Friend WithEvents txtUPCNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchField As System.Windows.Forms.Label
    Friend WithEvents lblCheckDigitValue As System.Windows.Forms.Label
    Friend WithEvents lblCheckDigit As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents extPopupBase As TALMEBEX.Infrastructure.Control.WICExtender
    Friend WithEvents hlpHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents lblStoredUPC As System.Windows.Forms.Label
#End Region

End Class
End Namespace
