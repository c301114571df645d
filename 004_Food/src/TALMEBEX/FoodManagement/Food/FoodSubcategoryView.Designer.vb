Namespace TALMEBEX.FoodManagement.Food
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FoodSubcategoryView
    Inherits TALMEBEX.Infrastructure.Layout.BaseClass_HeaderNavigator_Form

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
        Me.lblSubcategoryNumber = New System.Windows.Forms.Label()
        Me.lblFormulaReportingType = New System.Windows.Forms.Label()
        Me.lblRulesUOM = New System.Windows.Forms.Label()
        Me.lblSubcategory = New System.Windows.Forms.Label()
        Me.llblManufacturer = New System.Windows.Forms.LinkLabel()
        Me.txtSubcategory = New System.Windows.Forms.TextBox()
        Me.bsProduct = New System.Windows.Forms.BindingSource(Me.components)
        Me.txtSubcategoryNumber = New System.Windows.Forms.TextBox()
        Me.txtMinimumIssuance = New System.Windows.Forms.TextBox()
        Me.lblMinimumIssuance = New System.Windows.Forms.Label()
        Me.lblMultiplierIssuance = New System.Windows.Forms.Label()
        Me.txtMultiplierIssuance = New System.Windows.Forms.TextBox()
        Me.txtReceiptName = New System.Windows.Forms.TextBox()
        Me.lblReceiptName = New System.Windows.Forms.Label()
        Me.lblEndDate = New System.Windows.Forms.Label()
        Me.lblEffectiveDate = New System.Windows.Forms.Label()
        Me.bsFoodCategory = New System.Windows.Forms.BindingSource(Me.components)
        Me.chkAutoSplit = New System.Windows.Forms.CheckBox()
        Me.cboRulesUOM = New TALMEBEX.Infrastructure.Control.WICComboBox()
        Me.cboFormulaReportingType = New TALMEBEX.Infrastructure.Control.WICComboBox()
        Me.cboManufacturer = New TALMEBEX.Infrastructure.Control.WICComboBox()
        Me.chkInfantFood = New System.Windows.Forms.CheckBox()
        Me.hlpHelp = New System.Windows.Forms.HelpProvider()
        Me.dtmEndDate = New TALMEBEX.Infrastructure.Control.WICDateTimePicker()
        Me.dtmEffectiveDate = New TALMEBEX.Infrastructure.Control.WICDateTimePicker()
        Me.pnlHeader.SuspendLayout()
        CType(Me.bsProduct, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsFoodCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'baseNavigatorUserControl
        '
        Me.baseNavigatorUserControl.BindingSource = Me.bsProduct
        Me.baseNavigatorUserControl.Dock = System.Windows.Forms.DockStyle.None
        Me.baseNavigatorUserControl.Location = New System.Drawing.Point(0, 53)
        Me.baseNavigatorUserControl.NavigatorAddIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorAddIsUsed = True
        Me.baseNavigatorUserControl.NavigatorDeleteIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorDeleteIsUsed = True
        Me.baseNavigatorUserControl.NavigatorEditIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorEditIsUsed = True
        Me.baseNavigatorUserControl.NavigatorLabelText = "Subcategory"
        Me.baseNavigatorUserControl.Size = New System.Drawing.Size(800, 28)
        Me.baseNavigatorUserControl.TabIndex = 0
        '
        'bngPrimary
        '
        Me.bngPrimary.BindingSource = Me.bsFoodCategory
        Me.bngPrimary.Dock = System.Windows.Forms.DockStyle.Top
        Me.bngPrimary.NavigatorAddIsEnabled = True
        Me.bngPrimary.NavigatorLabelText = "Category"
        Me.bngPrimary.Size = New System.Drawing.Size(800, 25)
        '
        'pnlHeader
        '
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.MinimumSize = New System.Drawing.Size(800, 50)
        Me.pnlHeader.Size = New System.Drawing.Size(800, 50)
        '
        'lblmodifiedDate
        '
        Me.lblmodifiedDate.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsProduct, "LocalModifiedDate", True))
        Me.extBase.SetNeverResize(Me.lblmodifiedDate, False)
        Me.extBase.SetRequired(Me.lblmodifiedDate, False)
        Me.lblmodifiedDate.UseMnemonic = False
        '
        'lblModifiedUser
        '
        Me.lblModifiedUser.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsProduct, "ModifiedUserName", True))
        Me.extBase.SetNeverResize(Me.lblModifiedUser, False)
        Me.extBase.SetRequired(Me.lblModifiedUser, False)
        Me.lblModifiedUser.UseMnemonic = False
        '
        'txtFocus
        '
        Me.extBase.SetCanBeNegative(Me.txtFocus, False)
        Me.extBase.SetIntegerLength(Me.txtFocus, CType(0, Byte))
        Me.txtFocus.TabIndex = 14
        Me.extBase.SetValueType(Me.txtFocus, TALMEBEX.Infrastructure.Control.AcceptedType.None)
        '
        'lblSubcategoryNumber
        '
        Me.lblSubcategoryNumber.ForeColor = System.Drawing.Color.Red
        Me.lblSubcategoryNumber.Location = New System.Drawing.Point(95, 96)
        Me.lblSubcategoryNumber.Name = "lblSubcategoryNumber"
        Me.extBase.SetNeverResize(Me.lblSubcategoryNumber, False)
        Me.extBase.SetRequired(Me.lblSubcategoryNumber, True)
        Me.lblSubcategoryNumber.Size = New System.Drawing.Size(114, 13)
        Me.lblSubcategoryNumber.TabIndex = 2
        Me.lblSubcategoryNumber.Text = "*Subcategory Number"
        Me.lblSubcategoryNumber.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblSubcategoryNumber.UseMnemonic = False
        '
        'lblFormulaReportingType
        '
        Me.lblFormulaReportingType.Location = New System.Drawing.Point(61, 336)
        Me.lblFormulaReportingType.Name = "lblFormulaReportingType"
        Me.extBase.SetNeverResize(Me.lblFormulaReportingType, False)
        Me.extBase.SetRequired(Me.lblFormulaReportingType, False)
        Me.lblFormulaReportingType.Size = New System.Drawing.Size(148, 13)
        Me.lblFormulaReportingType.TabIndex = 10
        Me.lblFormulaReportingType.Text = "Formula Reporting Type"
        Me.lblFormulaReportingType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblFormulaReportingType.UseMnemonic = False
        '
        'lblRulesUOM
        '
        Me.lblRulesUOM.ForeColor = System.Drawing.Color.Red
        Me.lblRulesUOM.Location = New System.Drawing.Point(142, 240)
        Me.lblRulesUOM.Name = "lblRulesUOM"
        Me.extBase.SetNeverResize(Me.lblRulesUOM, False)
        Me.extBase.SetRequired(Me.lblRulesUOM, True)
        Me.lblRulesUOM.Size = New System.Drawing.Size(65, 13)
        Me.lblRulesUOM.TabIndex = 4
        Me.lblRulesUOM.Text = "*Rules UOM"
        Me.lblRulesUOM.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblRulesUOM.UseMnemonic = False
        '
        'lblSubcategory
        '
        Me.lblSubcategory.ForeColor = System.Drawing.Color.Red
        Me.lblSubcategory.Location = New System.Drawing.Point(105, 124)
        Me.lblSubcategory.Name = "lblSubcategory"
        Me.extBase.SetNeverResize(Me.lblSubcategory, False)
        Me.extBase.SetRequired(Me.lblSubcategory, True)
        Me.lblSubcategory.Size = New System.Drawing.Size(104, 13)
        Me.lblSubcategory.TabIndex = 0
        Me.lblSubcategory.Text = "*Subcategory Name"
        Me.lblSubcategory.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblSubcategory.UseMnemonic = False
        '
        'llblManufacturer
        '
        Me.llblManufacturer.AutoSize = True
        Me.llblManufacturer.Location = New System.Drawing.Point(137, 369)
        Me.llblManufacturer.Name = "llblManufacturer"
        Me.extBase.SetNeverResize(Me.llblManufacturer, False)
        Me.extBase.SetRequired(Me.llblManufacturer, False)
        Me.llblManufacturer.Size = New System.Drawing.Size(72, 13)
        Me.llblManufacturer.TabIndex = 10
        Me.llblManufacturer.TabStop = True
        Me.llblManufacturer.Text = "Manufacturer"
        Me.llblManufacturer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.llblManufacturer.UseMnemonic = False
        '
        'txtSubcategory
        '
        Me.extBase.SetCanBeNegative(Me.txtSubcategory, False)
        Me.txtSubcategory.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsProduct, "Name", True))
        Me.extBase.SetIntegerLength(Me.txtSubcategory, CType(0, Byte))
        Me.txtSubcategory.Location = New System.Drawing.Point(215, 121)
        Me.txtSubcategory.MaxLength = 50
        Me.txtSubcategory.Name = "txtSubcategory"
        Me.txtSubcategory.Size = New System.Drawing.Size(314, 20)
        Me.txtSubcategory.TabIndex = 2
        Me.extBase.SetValueType(Me.txtSubcategory, TALMEBEX.Infrastructure.Control.AcceptedType.String)
        '
        'bsProduct
        '
        Me.bsProduct.AllowNew = False
        Me.bsProduct.DataMember = "cProductList"
        Me.bsProduct.DataSource = GetType(TALMEBEX.FoodManagement.Food.Interface.BusinessEntities.cFoodCategory)
        '
        'txtSubcategoryNumber
        '
        Me.extBase.SetCanBeNegative(Me.txtSubcategoryNumber, False)
        Me.txtSubcategoryNumber.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsProduct, "DisplaySubcategoryNr", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "###"))
        Me.extBase.SetIntegerLength(Me.txtSubcategoryNumber, CType(0, Byte))
        Me.txtSubcategoryNumber.Location = New System.Drawing.Point(215, 93)
        Me.txtSubcategoryNumber.MaxLength = 3
        Me.txtSubcategoryNumber.Name = "txtSubcategoryNumber"
        Me.txtSubcategoryNumber.Size = New System.Drawing.Size(48, 20)
        Me.txtSubcategoryNumber.TabIndex = 1
        Me.extBase.SetValueType(Me.txtSubcategoryNumber, TALMEBEX.Infrastructure.Control.AcceptedType.Numeric)
        '
        'txtMinimumIssuance
        '
        Me.extBase.SetCanBeNegative(Me.txtMinimumIssuance, False)
        Me.txtMinimumIssuance.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsProduct, "DisplayMinimumIssuanceNr", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "##0"))
        Me.extBase.SetIntegerLength(Me.txtMinimumIssuance, CType(0, Byte))
        Me.txtMinimumIssuance.Location = New System.Drawing.Point(215, 270)
        Me.txtMinimumIssuance.MaxLength = 3
        Me.txtMinimumIssuance.Name = "txtMinimumIssuance"
        Me.txtMinimumIssuance.Size = New System.Drawing.Size(48, 20)
        Me.txtMinimumIssuance.TabIndex = 7
        Me.extBase.SetValueType(Me.txtMinimumIssuance, TALMEBEX.Infrastructure.Control.AcceptedType.Numeric)
        '
        'lblMinimumIssuance
        '
        Me.lblMinimumIssuance.ForeColor = System.Drawing.Color.Red
        Me.lblMinimumIssuance.Location = New System.Drawing.Point(97, 271)
        Me.lblMinimumIssuance.Name = "lblMinimumIssuance"
        Me.extBase.SetNeverResize(Me.lblMinimumIssuance, False)
        Me.extBase.SetRequired(Me.lblMinimumIssuance, True)
        Me.lblMinimumIssuance.Size = New System.Drawing.Size(114, 13)
        Me.lblMinimumIssuance.TabIndex = 6
        Me.lblMinimumIssuance.Text = "*Minimum Issuance"
        Me.lblMinimumIssuance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblMinimumIssuance.UseMnemonic = False
        '
        'lblMultiplierIssuance
        '
        Me.lblMultiplierIssuance.Location = New System.Drawing.Point(61, 303)
        Me.lblMultiplierIssuance.Name = "lblMultiplierIssuance"
        Me.extBase.SetNeverResize(Me.lblMultiplierIssuance, False)
        Me.extBase.SetRequired(Me.lblMultiplierIssuance, False)
        Me.lblMultiplierIssuance.Size = New System.Drawing.Size(148, 13)
        Me.lblMultiplierIssuance.TabIndex = 8
        Me.lblMultiplierIssuance.Text = "Multiplier Issuance"
        Me.lblMultiplierIssuance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblMultiplierIssuance.UseMnemonic = False
        '
        'txtMultiplierIssuance
        '
        Me.extBase.SetCanBeNegative(Me.txtMultiplierIssuance, False)
        Me.txtMultiplierIssuance.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsProduct, "MultiplierIssuanceNr", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "N0"))
        Me.extBase.SetIntegerLength(Me.txtMultiplierIssuance, CType(0, Byte))
        Me.txtMultiplierIssuance.Location = New System.Drawing.Point(215, 300)
        Me.txtMultiplierIssuance.MaxLength = 2
        Me.txtMultiplierIssuance.Name = "txtMultiplierIssuance"
        Me.txtMultiplierIssuance.Size = New System.Drawing.Size(48, 20)
        Me.txtMultiplierIssuance.TabIndex = 8
        Me.extBase.SetValueType(Me.txtMultiplierIssuance, TALMEBEX.Infrastructure.Control.AcceptedType.Numeric)
        '
        'txtReceiptName
        '
        Me.extBase.SetCanBeNegative(Me.txtReceiptName, False)
        Me.txtReceiptName.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsProduct, "ShortName", True))
        Me.extBase.SetIntegerLength(Me.txtReceiptName, CType(0, Byte))
        Me.txtReceiptName.Location = New System.Drawing.Point(215, 150)
        Me.txtReceiptName.MaxLength = 24
        Me.txtReceiptName.Name = "txtReceiptName"
        Me.txtReceiptName.Size = New System.Drawing.Size(155, 20)
        Me.txtReceiptName.TabIndex = 3
        Me.extBase.SetValueType(Me.txtReceiptName, TALMEBEX.Infrastructure.Control.AcceptedType.String)
        '
        'lblReceiptName
        '
        Me.lblReceiptName.ForeColor = System.Drawing.Color.Red
        Me.lblReceiptName.Location = New System.Drawing.Point(121, 154)
        Me.lblReceiptName.Name = "lblReceiptName"
        Me.extBase.SetNeverResize(Me.lblReceiptName, False)
        Me.extBase.SetRequired(Me.lblReceiptName, True)
        Me.lblReceiptName.Size = New System.Drawing.Size(88, 13)
        Me.lblReceiptName.TabIndex = 453
        Me.lblReceiptName.Text = "*Receipt Name"
        Me.lblReceiptName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblReceiptName.UseMnemonic = False
        '
        'lblEndDate
        '
        Me.lblEndDate.ForeColor = System.Drawing.Color.Red
        Me.lblEndDate.Location = New System.Drawing.Point(111, 212)
        Me.lblEndDate.Name = "lblEndDate"
        Me.extBase.SetNeverResize(Me.lblEndDate, False)
        Me.extBase.SetRequired(Me.lblEndDate, True)
        Me.lblEndDate.Size = New System.Drawing.Size(98, 13)
        Me.lblEndDate.TabIndex = 452
        Me.lblEndDate.Text = "*End Date"
        Me.lblEndDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblEndDate.UseMnemonic = False
        '
        'lblEffectiveDate
        '
        Me.lblEffectiveDate.ForeColor = System.Drawing.Color.Red
        Me.lblEffectiveDate.Location = New System.Drawing.Point(111, 182)
        Me.lblEffectiveDate.Name = "lblEffectiveDate"
        Me.extBase.SetNeverResize(Me.lblEffectiveDate, False)
        Me.extBase.SetRequired(Me.lblEffectiveDate, True)
        Me.lblEffectiveDate.Size = New System.Drawing.Size(98, 13)
        Me.lblEffectiveDate.TabIndex = 451
        Me.lblEffectiveDate.Text = "*Effective Date"
        Me.lblEffectiveDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblEffectiveDate.UseMnemonic = False
        '
        'bsFoodCategory
        '
        Me.bsFoodCategory.AllowNew = False
        Me.bsFoodCategory.DataMember = "cFoodCategoryList"
        Me.bsFoodCategory.DataSource = GetType(TALMEBEX.FoodManagement.Food.Interface.BusinessEntities.cFoodDatasetEntity)
        '
        'chkAutoSplit
        '
        Me.chkAutoSplit.AutoSize = True
        Me.chkAutoSplit.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAutoSplit.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Checked", Me.bsProduct, "AutoSplitAcrossFIIn", True))
        Me.chkAutoSplit.Location = New System.Drawing.Point(103, 398)
        Me.chkAutoSplit.Name = "chkAutoSplit"
        Me.chkAutoSplit.Size = New System.Drawing.Size(127, 17)
        Me.chkAutoSplit.TabIndex = 12
        Me.chkAutoSplit.Text = "Auto Split across FIs "
        Me.chkAutoSplit.UseVisualStyleBackColor = True
        '
        'cboRulesUOM
        '
        Me.cboRulesUOM.AllowNull = False
        Me.cboRulesUOM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRulesUOM.FormattingEnabled = True
        Me.cboRulesUOM.Location = New System.Drawing.Point(215, 238)
        Me.cboRulesUOM.MyActiveList = Nothing
        Me.cboRulesUOM.MyList = Nothing
        Me.cboRulesUOM.Name = "cboRulesUOM"
        Me.cboRulesUOM.ReadOnly = False
        Me.cboRulesUOM.Size = New System.Drawing.Size(174, 21)
        Me.cboRulesUOM.TabIndex = 6
        Me.cboRulesUOM.Type = TALMEBEX.Infrastructure.Control.AcceptedType.None
        '
        'cboFormulaReportingType
        '
        Me.cboFormulaReportingType.AllowNull = False
        Me.cboFormulaReportingType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFormulaReportingType.FormattingEnabled = True
        Me.cboFormulaReportingType.Location = New System.Drawing.Point(215, 334)
        Me.cboFormulaReportingType.MyActiveList = Nothing
        Me.cboFormulaReportingType.MyList = Nothing
        Me.cboFormulaReportingType.Name = "cboFormulaReportingType"
        Me.cboFormulaReportingType.ReadOnly = False
        Me.cboFormulaReportingType.Size = New System.Drawing.Size(174, 21)
        Me.cboFormulaReportingType.TabIndex = 9
        Me.cboFormulaReportingType.Type = TALMEBEX.Infrastructure.Control.AcceptedType.None
        '
        'cboManufacturer
        '
        Me.cboManufacturer.AllowNull = False
        Me.cboManufacturer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboManufacturer.DropDownWidth = 174
        Me.cboManufacturer.FormattingEnabled = True
        Me.cboManufacturer.Location = New System.Drawing.Point(215, 367)
        Me.cboManufacturer.MyActiveList = Nothing
        Me.cboManufacturer.MyList = Nothing
        Me.cboManufacturer.Name = "cboManufacturer"
        Me.cboManufacturer.ReadOnly = False
        Me.cboManufacturer.Size = New System.Drawing.Size(174, 21)
        Me.cboManufacturer.TabIndex = 11
        Me.cboManufacturer.Type = TALMEBEX.Infrastructure.Control.AcceptedType.Guid
        '
        'chkInfantFood
        '
        Me.chkInfantFood.AutoSize = True
        Me.chkInfantFood.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInfantFood.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Checked", Me.bsProduct, "InfantFoodIn", True))
        Me.chkInfantFood.Location = New System.Drawing.Point(144, 425)
        Me.chkInfantFood.Name = "chkInfantFood"
        Me.chkInfantFood.Size = New System.Drawing.Size(86, 17)
        Me.chkInfantFood.TabIndex = 13
        Me.chkInfantFood.Text = "Infant Food "
        Me.chkInfantFood.UseVisualStyleBackColor = True
        '
        'hlpHelp
        '
        Me.hlpHelp.HelpNamespace = "TALMEBEX_Help.chm"
        '
        'dtmEndDate
        '
        Me.dtmEndDate.CalendarForeColor = System.Drawing.Color.Black
        Me.dtmEndDate.CalendarMonthBackground = System.Drawing.Color.FloralWhite
        Me.dtmEndDate.CanBeNull = False
        Me.dtmEndDate.CustomFormat = "MM/dd/yyyy"
        Me.dtmEndDate.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("DateOnly", Me.bsProduct, "EndDtDate", True))
        Me.dtmEndDate.IncompleteDate = False
        Me.dtmEndDate.Location = New System.Drawing.Point(216, 210)
        Me.dtmEndDate.Name = "dtmEndDate"
        Me.dtmEndDate.ReadOnly = False
        Me.dtmEndDate.Size = New System.Drawing.Size(96, 20)
        Me.dtmEndDate.SuppressValidation = False
        Me.dtmEndDate.TabIndex = 5
        Me.dtmEndDate.UseTime = False
        Me.dtmEndDate.UseUTC = False
        Me.dtmEndDate.UsingShortDate = False
        Me.dtmEndDate.Value = New Date(0)
        Me.dtmEndDate.BindType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.BindTypes.DateOnly
        '
        'dtmEffectiveDate
        '
        Me.dtmEffectiveDate.CalendarForeColor = System.Drawing.Color.Black
        Me.dtmEffectiveDate.CalendarMonthBackground = System.Drawing.Color.FloralWhite
        Me.dtmEffectiveDate.CanBeNull = False
        Me.dtmEffectiveDate.CustomFormat = "MM/dd/yyyy"
        Me.dtmEffectiveDate.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("DateOnly", Me.bsProduct, "EffectiveDtDate", True))
        Me.dtmEffectiveDate.IncompleteDate = False
        Me.dtmEffectiveDate.Location = New System.Drawing.Point(215, 178)
        Me.dtmEffectiveDate.Name = "dtmEffectiveDate"
        Me.dtmEffectiveDate.ReadOnly = False
        Me.dtmEffectiveDate.Size = New System.Drawing.Size(96, 20)
        Me.dtmEffectiveDate.SuppressValidation = False
        Me.dtmEffectiveDate.TabIndex = 4
        Me.dtmEffectiveDate.UseTime = False
        Me.dtmEffectiveDate.UseUTC = False
        Me.dtmEffectiveDate.UsingShortDate = False
        Me.dtmEffectiveDate.Value = New Date(0)
        Me.dtmEffectiveDate.BindType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.BindTypes.DateOnly
        '
        'FoodSubcategoryView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.txtReceiptName)
        Me.Controls.Add(Me.lblReceiptName)
        Me.Controls.Add(Me.lblEndDate)
        Me.Controls.Add(Me.dtmEndDate)
        Me.Controls.Add(Me.lblEffectiveDate)
        Me.Controls.Add(Me.dtmEffectiveDate)
        Me.Controls.Add(Me.txtMultiplierIssuance)
        Me.Controls.Add(Me.lblMultiplierIssuance)
        Me.Controls.Add(Me.lblMinimumIssuance)
        Me.Controls.Add(Me.txtMinimumIssuance)
        Me.Controls.Add(Me.chkInfantFood)
        Me.Controls.Add(Me.txtSubcategoryNumber)
        Me.Controls.Add(Me.txtSubcategory)
        Me.Controls.Add(Me.cboManufacturer)
        Me.Controls.Add(Me.cboFormulaReportingType)
        Me.Controls.Add(Me.cboRulesUOM)
        Me.Controls.Add(Me.llblManufacturer)
        Me.Controls.Add(Me.lblSubcategory)
        Me.Controls.Add(Me.lblRulesUOM)
        Me.Controls.Add(Me.lblFormulaReportingType)
        Me.Controls.Add(Me.lblSubcategoryNumber)
        Me.Controls.Add(Me.chkAutoSplit)
        Me.HeaderText = "Subcategory"
        Me.hlpHelp.SetHelpKeyword(Me, "/Food_Management_Panels/Subcategory_Details_Panel.htm")
        Me.hlpHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.KeyPreview = True
        Me.Name = "FoodSubcategoryView"
        Me.hlpHelp.SetShowHelp(Me, True)
        Me.ViewName = "Subcategory"
        Me.Controls.SetChildIndex(Me.txtFocus, 0)
        Me.Controls.SetChildIndex(Me.pnlHeader, 0)
        Me.Controls.SetChildIndex(Me.baseNavigatorUserControl, 0)
        Me.Controls.SetChildIndex(Me.lblmodifiedDate, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedUser, 0)
        Me.Controls.SetChildIndex(Me.chkAutoSplit, 0)
        Me.Controls.SetChildIndex(Me.lblSubcategoryNumber, 0)
        Me.Controls.SetChildIndex(Me.lblFormulaReportingType, 0)
        Me.Controls.SetChildIndex(Me.lblRulesUOM, 0)
        Me.Controls.SetChildIndex(Me.lblSubcategory, 0)
        Me.Controls.SetChildIndex(Me.llblManufacturer, 0)
        Me.Controls.SetChildIndex(Me.cboRulesUOM, 0)
        Me.Controls.SetChildIndex(Me.cboFormulaReportingType, 0)
        Me.Controls.SetChildIndex(Me.cboManufacturer, 0)
        Me.Controls.SetChildIndex(Me.txtSubcategory, 0)
        Me.Controls.SetChildIndex(Me.txtSubcategoryNumber, 0)
        Me.Controls.SetChildIndex(Me.chkInfantFood, 0)
        Me.Controls.SetChildIndex(Me.txtMinimumIssuance, 0)
        Me.Controls.SetChildIndex(Me.lblMinimumIssuance, 0)
        Me.Controls.SetChildIndex(Me.lblMultiplierIssuance, 0)
        Me.Controls.SetChildIndex(Me.txtMultiplierIssuance, 0)
        Me.Controls.SetChildIndex(Me.dtmEffectiveDate, 0)
        Me.Controls.SetChildIndex(Me.lblEffectiveDate, 0)
        Me.Controls.SetChildIndex(Me.dtmEndDate, 0)
        Me.Controls.SetChildIndex(Me.lblEndDate, 0)
        Me.Controls.SetChildIndex(Me.lblReceiptName, 0)
        Me.Controls.SetChildIndex(Me.txtReceiptName, 0)
        Me.pnlHeader.ResumeLayout(False)
        CType(Me.bsProduct, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsFoodCategory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents extBase As TALMEBEX.Infrastructure.Control.WICExtender
    Friend WithEvents chkAutoSplit As System.Windows.Forms.CheckBox
    Friend WithEvents lblSubcategoryNumber As System.Windows.Forms.Label
    Friend WithEvents lblFormulaReportingType As System.Windows.Forms.Label
    Friend WithEvents lblRulesUOM As System.Windows.Forms.Label
    Friend WithEvents lblSubcategory As System.Windows.Forms.Label
    Friend WithEvents llblManufacturer As System.Windows.Forms.LinkLabel
    Friend WithEvents cboRulesUOM As TALMEBEX.Infrastructure.Control.WICComboBox
    Friend WithEvents cboFormulaReportingType As TALMEBEX.Infrastructure.Control.WICComboBox
    Friend WithEvents cboManufacturer As TALMEBEX.Infrastructure.Control.WICComboBox
    Friend WithEvents txtSubcategory As System.Windows.Forms.TextBox
    Friend WithEvents chkInfantFood As System.Windows.Forms.CheckBox
    Friend WithEvents bsFoodCategory As System.Windows.Forms.BindingSource
    Friend WithEvents bsProduct As System.Windows.Forms.BindingSource
    Friend WithEvents txtSubcategoryNumber As System.Windows.Forms.TextBox
    Friend WithEvents hlpHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents txtMinimumIssuance As System.Windows.Forms.TextBox
    Friend WithEvents lblMinimumIssuance As System.Windows.Forms.Label
    Friend WithEvents lblMultiplierIssuance As System.Windows.Forms.Label
    Friend WithEvents txtMultiplierIssuance As System.Windows.Forms.TextBox
    Friend WithEvents txtReceiptName As System.Windows.Forms.TextBox
    Friend WithEvents lblReceiptName As System.Windows.Forms.Label
    Friend WithEvents lblEndDate As System.Windows.Forms.Label
    Friend WithEvents dtmEndDate As TALMEBEX.Infrastructure.Control.WICDateTimePicker
    Friend WithEvents lblEffectiveDate As System.Windows.Forms.Label
    Friend WithEvents dtmEffectiveDate As TALMEBEX.Infrastructure.Control.WICDateTimePicker

End Class
End Namespace
