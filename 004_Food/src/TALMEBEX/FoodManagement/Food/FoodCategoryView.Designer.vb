Namespace TALMEBEX.FoodManagement.Food
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FoodCategoryView
    Inherits TALMEBEX.Infrastructure.Layout.BaseClass_Navigator_Form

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
        Me.components = New System.ComponentModel.Container()
        Me.extBase = New TALMEBEX.Infrastructure.Control.WICExtender(Me.components)
        Me.lblCategoryName = New System.Windows.Forms.Label()
        Me.lblCategoryNumber = New System.Windows.Forms.Label()
        Me.txtCategoryName = New System.Windows.Forms.TextBox()
        Me.bsFoodCategory = New System.Windows.Forms.BindingSource(Me.components)
        Me.CategoryNumber = New System.Windows.Forms.TextBox()
        Me.lblEffectiveDate = New System.Windows.Forms.Label()
        Me.lblEndDate = New System.Windows.Forms.Label()
        Me.txtShortName = New System.Windows.Forms.TextBox()
        Me.lblShortName = New System.Windows.Forms.Label()
        Me.chkWICEligibleMedicalFood = New System.Windows.Forms.CheckBox()
        Me.chkExemptInfantFormula = New System.Windows.Forms.CheckBox()
        Me.chkInfantFormulaCategory = New System.Windows.Forms.CheckBox()
        Me.chkCheckValueVoucher = New System.Windows.Forms.CheckBox()
        Me.hpHelp = New System.Windows.Forms.HelpProvider()
        Me.dtmEffectiveDate = New TALMEBEX.Infrastructure.Control.WICDateTimePicker()
        Me.dtmEndDate = New TALMEBEX.Infrastructure.Control.WICDateTimePicker()
        CType(Me.bsFoodCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'baseNavigatorUserControl
        '
        Me.baseNavigatorUserControl.NavigatorAddIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorAddIsUsed = True
        Me.baseNavigatorUserControl.NavigatorDeleteIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorDeleteIsUsed = True
        Me.baseNavigatorUserControl.NavigatorEditIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorEditIsUsed = True
        Me.baseNavigatorUserControl.NavigatorLabelText = "Category"
        Me.baseNavigatorUserControl.TabIndex = 0
        '
        'lblmodifiedDate
        '
        Me.lblmodifiedDate.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsFoodCategory, "LocalModifiedDate", True))
        Me.extBase.SetNeverResize(Me.lblmodifiedDate, False)
        Me.extBase.SetRequired(Me.lblmodifiedDate, False)
        Me.lblmodifiedDate.UseMnemonic = False
        '
        'lblModifiedUser
        '
        Me.lblModifiedUser.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsFoodCategory, "ModifiedUserName", True))
        Me.extBase.SetNeverResize(Me.lblModifiedUser, False)
        Me.extBase.SetRequired(Me.lblModifiedUser, False)
        Me.lblModifiedUser.UseMnemonic = False
        '
        'txtFocus
        '
        Me.extBase.SetCanBeNegative(Me.txtFocus, False)
        Me.extBase.SetIntegerLength(Me.txtFocus, CType(0, Byte))
        Me.txtFocus.TabIndex = 0
        Me.extBase.SetValueType(Me.txtFocus, TALMEBEX.Infrastructure.Control.AcceptedType.AnyText)
        '
        'lblCategoryName
        '
        Me.lblCategoryName.ForeColor = System.Drawing.Color.Red
        Me.lblCategoryName.Location = New System.Drawing.Point(100, 114)
        Me.lblCategoryName.Name = "lblCategoryName"
        Me.extBase.SetNeverResize(Me.lblCategoryName, False)
        Me.extBase.SetRequired(Me.lblCategoryName, True)
        Me.lblCategoryName.Size = New System.Drawing.Size(88, 13)
        Me.lblCategoryName.TabIndex = 0
        Me.lblCategoryName.Text = "*Category Name"
        Me.lblCategoryName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblCategoryName.UseMnemonic = False
        '
        'lblCategoryNumber
        '
        Me.lblCategoryNumber.ForeColor = System.Drawing.Color.Red
        Me.lblCategoryNumber.Location = New System.Drawing.Point(93, 84)
        Me.lblCategoryNumber.Name = "lblCategoryNumber"
        Me.extBase.SetNeverResize(Me.lblCategoryNumber, False)
        Me.extBase.SetRequired(Me.lblCategoryNumber, True)
        Me.lblCategoryNumber.Size = New System.Drawing.Size(98, 13)
        Me.lblCategoryNumber.TabIndex = 2
        Me.lblCategoryNumber.Text = "*Category Number"
        Me.lblCategoryNumber.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblCategoryNumber.UseMnemonic = False
        '
        'txtCategoryName
        '
        Me.extBase.SetCanBeNegative(Me.txtCategoryName, False)
        Me.txtCategoryName.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsFoodCategory, "Name", True))
        Me.extBase.SetIntegerLength(Me.txtCategoryName, CType(0, Byte))
        Me.txtCategoryName.Location = New System.Drawing.Point(195, 111)
        Me.txtCategoryName.MaxLength = 50
        Me.txtCategoryName.Name = "txtCategoryName"
        Me.txtCategoryName.Size = New System.Drawing.Size(314, 20)
        Me.txtCategoryName.TabIndex = 2
        Me.extBase.SetValueType(Me.txtCategoryName, TALMEBEX.Infrastructure.Control.AcceptedType.NamePunctuation)
        '
        'bsFoodCategory
        '
        Me.bsFoodCategory.DataMember = "cFoodCategoryList"
        Me.bsFoodCategory.DataSource = GetType(TALMEBEX.FoodManagement.Food.Interface.BusinessEntities.cFoodDatasetEntity)
        '
        'CategoryNumber
        '
        Me.extBase.SetCanBeNegative(Me.CategoryNumber, False)
        Me.CategoryNumber.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsFoodCategory, "DisplayCategoryNr", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "##"))
        Me.extBase.SetIntegerLength(Me.CategoryNumber, CType(2, Byte))
        Me.CategoryNumber.Location = New System.Drawing.Point(195, 82)
        Me.CategoryNumber.MaxLength = 2
        Me.CategoryNumber.Name = "CategoryNumber"
        Me.CategoryNumber.Size = New System.Drawing.Size(36, 20)
        Me.CategoryNumber.TabIndex = 1
        Me.extBase.SetValueType(Me.CategoryNumber, TALMEBEX.Infrastructure.Control.AcceptedType.PositiveInteger)
        '
        'lblEffectiveDate
        '
        Me.lblEffectiveDate.ForeColor = System.Drawing.Color.Red
        Me.lblEffectiveDate.Location = New System.Drawing.Point(91, 173)
        Me.lblEffectiveDate.Name = "lblEffectiveDate"
        Me.extBase.SetNeverResize(Me.lblEffectiveDate, False)
        Me.extBase.SetRequired(Me.lblEffectiveDate, True)
        Me.lblEffectiveDate.Size = New System.Drawing.Size(98, 13)
        Me.lblEffectiveDate.TabIndex = 444
        Me.lblEffectiveDate.Text = "*Effective Date"
        Me.lblEffectiveDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblEffectiveDate.UseMnemonic = False
        '
        'lblEndDate
        '
        Me.lblEndDate.ForeColor = System.Drawing.Color.Red
        Me.lblEndDate.Location = New System.Drawing.Point(91, 204)
        Me.lblEndDate.Name = "lblEndDate"
        Me.extBase.SetNeverResize(Me.lblEndDate, False)
        Me.extBase.SetRequired(Me.lblEndDate, True)
        Me.lblEndDate.Size = New System.Drawing.Size(98, 13)
        Me.lblEndDate.TabIndex = 446
        Me.lblEndDate.Text = "*End Date"
        Me.lblEndDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblEndDate.UseMnemonic = False
        '
        'txtShortName
        '
        Me.extBase.SetCanBeNegative(Me.txtShortName, False)
        Me.txtShortName.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsFoodCategory, "ShortName", True))
        Me.extBase.SetIntegerLength(Me.txtShortName, CType(0, Byte))
        Me.txtShortName.Location = New System.Drawing.Point(195, 142)
        Me.txtShortName.MaxLength = 20
        Me.txtShortName.Name = "txtShortName"
        Me.txtShortName.Size = New System.Drawing.Size(155, 20)
        Me.txtShortName.TabIndex = 3
        Me.extBase.SetValueType(Me.txtShortName, TALMEBEX.Infrastructure.Control.AcceptedType.NamePunctuation)
        '
        'lblShortName
        '
        Me.lblShortName.ForeColor = System.Drawing.Color.Red
        Me.lblShortName.Location = New System.Drawing.Point(101, 145)
        Me.lblShortName.Name = "lblShortName"
        Me.extBase.SetNeverResize(Me.lblShortName, False)
        Me.extBase.SetRequired(Me.lblShortName, True)
        Me.lblShortName.Size = New System.Drawing.Size(88, 13)
        Me.lblShortName.TabIndex = 447
        Me.lblShortName.Text = "*Receipt Name"
        Me.lblShortName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblShortName.UseMnemonic = False
        '
        'chkWICEligibleMedicalFood
        '
        Me.chkWICEligibleMedicalFood.AutoSize = True
        Me.chkWICEligibleMedicalFood.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Checked", Me.bsFoodCategory, "MedicalFoodIn", True))
        Me.chkWICEligibleMedicalFood.Location = New System.Drawing.Point(194, 297)
        Me.chkWICEligibleMedicalFood.Name = "chkWICEligibleMedicalFood"
        Me.chkWICEligibleMedicalFood.Size = New System.Drawing.Size(147, 17)
        Me.chkWICEligibleMedicalFood.TabIndex = 8
        Me.chkWICEligibleMedicalFood.Text = "WIC Eligible Medical Food"
        Me.chkWICEligibleMedicalFood.UseVisualStyleBackColor = True
        '
        'chkExemptInfantFormula
        '
        Me.chkExemptInfantFormula.AutoSize = True
        Me.chkExemptInfantFormula.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Checked", Me.bsFoodCategory, "ExemptInfantFormulaIn", True))
        Me.chkExemptInfantFormula.Location = New System.Drawing.Point(214, 274)
        Me.chkExemptInfantFormula.Name = "chkExemptInfantFormula"
        Me.chkExemptInfantFormula.Size = New System.Drawing.Size(136, 17)
        Me.chkExemptInfantFormula.TabIndex = 7
        Me.chkExemptInfantFormula.Text = "Exempt Infant Formula"
        Me.chkExemptInfantFormula.UseVisualStyleBackColor = True
        '
        'chkInfantFormulaCategory
        '
        Me.chkInfantFormulaCategory.AutoSize = True
        Me.chkInfantFormulaCategory.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Checked", Me.bsFoodCategory, "FormulaIn", True))
        Me.chkInfantFormulaCategory.Location = New System.Drawing.Point(194, 251)
        Me.chkInfantFormulaCategory.Name = "chkInfantFormulaCategory"
        Me.chkInfantFormulaCategory.Size = New System.Drawing.Size(145, 17)
        Me.chkInfantFormulaCategory.TabIndex = 6
        Me.chkInfantFormulaCategory.Text = "Infant Formula Category"
        Me.chkInfantFormulaCategory.UseVisualStyleBackColor = True
        '
        'chkCheckValueVoucher
        '
        Me.chkCheckValueVoucher.AutoSize = True
        Me.chkCheckValueVoucher.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Checked", Me.bsFoodCategory, "ScreenCashValueVoucherIn", True))
        Me.chkCheckValueVoucher.Location = New System.Drawing.Point(194, 321)
        Me.chkCheckValueVoucher.Name = "chkCheckValueVoucher"
        Me.chkCheckValueVoucher.Size = New System.Drawing.Size(121, 17)
        Me.chkCheckValueVoucher.TabIndex = 9
        Me.chkCheckValueVoucher.Text = "Cash Value Voucher"
        Me.chkCheckValueVoucher.UseVisualStyleBackColor = True
        '
        'hpHelp
        '
        Me.hpHelp.HelpNamespace = "TALMEBEX_Help.chm"
        '
        'dtmEffectiveDate
        '
        Me.dtmEffectiveDate.CalendarForeColor = System.Drawing.Color.Black
        Me.dtmEffectiveDate.CalendarMonthBackground = System.Drawing.Color.FloralWhite
        Me.dtmEffectiveDate.CanBeNull = False
        Me.dtmEffectiveDate.CustomFormat = "MM/dd/yyyy"
        Me.dtmEffectiveDate.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("DateOnly", Me.bsFoodCategory, "EffectiveDtDate", True))
        Me.dtmEffectiveDate.IncompleteDate = False
        Me.dtmEffectiveDate.Location = New System.Drawing.Point(195, 170)
        Me.dtmEffectiveDate.Name = "dtmEffectiveDate"
        Me.dtmEffectiveDate.ReadOnly = False
        Me.dtmEffectiveDate.Size = New System.Drawing.Size(96, 20)
        Me.dtmEffectiveDate.SuppressValidation = False
        Me.dtmEffectiveDate.TabIndex = 4
        Me.dtmEffectiveDate.UseTime = False
        Me.dtmEffectiveDate.UseUTC = False
        Me.dtmEffectiveDate.UsingShortDate = False
        Me.dtmEffectiveDate.Value = New Date(2012, 10, 3, 13, 52, 27, 0)
        Me.dtmEffectiveDate.BindType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.BindTypes.DateOnly
        '
        'dtmEndDate
        '
        Me.dtmEndDate.CalendarForeColor = System.Drawing.Color.Black
        Me.dtmEndDate.CalendarMonthBackground = System.Drawing.Color.FloralWhite
        Me.dtmEndDate.CanBeNull = False
        Me.dtmEndDate.CustomFormat = "MM/dd/yyyy"
        Me.dtmEndDate.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("DateOnly", Me.bsFoodCategory, "EndDtDate", True))
        Me.dtmEndDate.IncompleteDate = False
        Me.dtmEndDate.Location = New System.Drawing.Point(195, 202)
        Me.dtmEndDate.Name = "dtmEndDate"
        Me.dtmEndDate.ReadOnly = False
        Me.dtmEndDate.Size = New System.Drawing.Size(96, 20)
        Me.dtmEndDate.SuppressValidation = False
        Me.dtmEndDate.TabIndex = 5
        Me.dtmEndDate.UseTime = False
        Me.dtmEndDate.UseUTC = False
        Me.dtmEndDate.UsingShortDate = False
        Me.dtmEndDate.Value = New Date(2012, 10, 3, 13, 52, 27, 0)
        Me.dtmEndDate.BindType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.BindTypes.DateOnly
        '
        'FoodCategoryView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.txtShortName)
        Me.Controls.Add(Me.lblShortName)
        Me.Controls.Add(Me.lblEndDate)
        Me.Controls.Add(Me.dtmEndDate)
        Me.Controls.Add(Me.lblEffectiveDate)
        Me.Controls.Add(Me.dtmEffectiveDate)
        Me.Controls.Add(Me.chkCheckValueVoucher)
        Me.Controls.Add(Me.CategoryNumber)
        Me.Controls.Add(Me.txtCategoryName)
        Me.Controls.Add(Me.chkInfantFormulaCategory)
        Me.Controls.Add(Me.chkExemptInfantFormula)
        Me.Controls.Add(Me.chkWICEligibleMedicalFood)
        Me.Controls.Add(Me.lblCategoryNumber)
        Me.Controls.Add(Me.lblCategoryName)
        Me.HeaderText = "Category"
        Me.hpHelp.SetHelpKeyword(Me, "/Food_Management_Panels/Category_Panel.htm")
        Me.hpHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.KeyPreview = True
        Me.Name = "FoodCategoryView"
        Me.hpHelp.SetShowHelp(Me, True)
        Me.ViewName = "Category"
        Me.Controls.SetChildIndex(Me.txtFocus, 0)
        Me.Controls.SetChildIndex(Me.baseNavigatorUserControl, 0)
        Me.Controls.SetChildIndex(Me.lblCategoryName, 0)
        Me.Controls.SetChildIndex(Me.lblmodifiedDate, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedUser, 0)
        Me.Controls.SetChildIndex(Me.lblCategoryNumber, 0)
        Me.Controls.SetChildIndex(Me.chkWICEligibleMedicalFood, 0)
        Me.Controls.SetChildIndex(Me.chkExemptInfantFormula, 0)
        Me.Controls.SetChildIndex(Me.chkInfantFormulaCategory, 0)
        Me.Controls.SetChildIndex(Me.txtCategoryName, 0)
        Me.Controls.SetChildIndex(Me.CategoryNumber, 0)
        Me.Controls.SetChildIndex(Me.chkCheckValueVoucher, 0)
        Me.Controls.SetChildIndex(Me.dtmEffectiveDate, 0)
        Me.Controls.SetChildIndex(Me.lblEffectiveDate, 0)
        Me.Controls.SetChildIndex(Me.dtmEndDate, 0)
        Me.Controls.SetChildIndex(Me.lblEndDate, 0)
        Me.Controls.SetChildIndex(Me.lblShortName, 0)
        Me.Controls.SetChildIndex(Me.txtShortName, 0)
        CType(Me.bsFoodCategory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents extBase As TALMEBEX.Infrastructure.Control.WICExtender
    Friend WithEvents lblCategoryName As System.Windows.Forms.Label
    Friend WithEvents lblCategoryNumber As System.Windows.Forms.Label
    Friend WithEvents chkWICEligibleMedicalFood As System.Windows.Forms.CheckBox
    Friend WithEvents chkExemptInfantFormula As System.Windows.Forms.CheckBox
    Friend WithEvents chkInfantFormulaCategory As System.Windows.Forms.CheckBox
    Friend WithEvents txtCategoryName As System.Windows.Forms.TextBox
    Friend WithEvents bsFoodCategory As System.Windows.Forms.BindingSource
    Friend WithEvents CategoryNumber As System.Windows.Forms.TextBox
    Friend WithEvents chkCheckValueVoucher As System.Windows.Forms.CheckBox
    Friend WithEvents hpHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents dtmEffectiveDate As TALMEBEX.Infrastructure.Control.WICDateTimePicker
    Friend WithEvents lblEffectiveDate As System.Windows.Forms.Label
    Friend WithEvents lblEndDate As System.Windows.Forms.Label
    Friend WithEvents dtmEndDate As TALMEBEX.Infrastructure.Control.WICDateTimePicker
    Friend WithEvents txtShortName As System.Windows.Forms.TextBox
    Friend WithEvents lblShortName As System.Windows.Forms.Label

End Class
End Namespace
