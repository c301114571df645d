Namespace TALMEBEX.FoodManagement.Food
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FoodSubcategoryContainerView
    Inherits Infrastructure.Layout.BaseClass_HeaderNavigator_Form

    'The form overrides the dispose method to clean up the compnent list.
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
        Me.extBase = New Infrastructure.Control.WICExtender(Me.components)
        Me.lblSubcategoryNumber = New System.Windows.Forms.Label()
        Me.lblFormulaReportingType = New System.Windows.Forms.Label()
        Me.lblRulesUOM = New System.Windows.Forms.Label()
        Me.lblSubcategory = New System.Windows.Forms.Label()
        Me.txtSubcategory = New System.Windows.Forms.TextBox()
        Me.bsProduct = New System.Windows.Forms.BindingSource(Me.components)
        Me.txtSubcategoryNumber = New System.Windows.Forms.TextBox()
        Me.txtMinimumIssuance = New System.Windows.Forms.TextBox()
        Me.lblMinimumIssuance = New System.Windows.Forms.Label()
        Me.lblMultiplierIssuance = New System.Windows.Forms.Label()
        Me.txtMultiplierIssuance = New System.Windows.Forms.TextBox()
        Me.lblIssuanceLevel = New System.Windows.Forms.Label()
        Me.txtUnitsPerContainer = New System.Windows.Forms.TextBox()
        Me.bsProductContainer = New System.Windows.Forms.BindingSource(Me.components)
        Me.txtFluidOunces = New System.Windows.Forms.TextBox()
        Me.lblFluidOunces = New System.Windows.Forms.Label()
        Me.lblUnitsPerContainer = New System.Windows.Forms.Label()
        Me.lblMinimumOverride = New System.Windows.Forms.Label()
        Me.lblMaximumOverride = New System.Windows.Forms.Label()
        Me.txtMinimumOverride = New System.Windows.Forms.TextBox()
        Me.txtMaximumOverride = New System.Windows.Forms.TextBox()
        Me.txtProrate1Pct = New System.Windows.Forms.TextBox()
        Me.lblProrate1Pct = New System.Windows.Forms.Label()
        Me.txtProrate2Pct = New System.Windows.Forms.TextBox()
        Me.lblProrate2Pct = New System.Windows.Forms.Label()
        Me.txtReceiptName = New System.Windows.Forms.TextBox()
        Me.lblReceiptName = New System.Windows.Forms.Label()
        Me.lblEndDate = New System.Windows.Forms.Label()
        Me.lblEffectiveDate = New System.Windows.Forms.Label()
        Me.lblIssuanceUOM = New System.Windows.Forms.Label()
        Me.lblUnitOfMeasure = New System.Windows.Forms.Label()
        Me.txtBundledPreferenceNr = New System.Windows.Forms.TextBox()
        Me.lblBundledPreferenceNr = New System.Windows.Forms.Label()
        Me.bsFoodCategory = New System.Windows.Forms.BindingSource(Me.components)
        Me.cboRulesUOM = New Infrastructure.Control.WICComboBox()
        Me.cboFormulaReportingType = New Infrastructure.Control.WICComboBox()
        Me.chkInfantFood = New System.Windows.Forms.CheckBox()
        Me.hlpHelp = New System.Windows.Forms.HelpProvider()
        Me.cboUnitOfMeasure = New Infrastructure.Control.WICComboBox()
        Me.cboIssuanceLevel = New Infrastructure.Control.WICComboBox()
        Me.grpPriceSurveyOverrides = New System.Windows.Forms.GroupBox()
        Me.grpProration = New System.Windows.Forms.GroupBox()
        Me.chkProrateToZero = New System.Windows.Forms.CheckBox()
        Me.chkAllowCombineAverage = New System.Windows.Forms.CheckBox()
        Me.chkDirectShipCandidate = New System.Windows.Forms.CheckBox()
        Me.dtmEndDate = New Infrastructure.Control.WICDateTimePicker()
        Me.dtmEffectiveDate = New Infrastructure.Control.WICDateTimePicker()
        Me.chkAllowWithInfantFoods = New System.Windows.Forms.CheckBox()
        Me.pnlHeader.SuspendLayout()
        CType(Me.bsProduct, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsProductContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsFoodCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPriceSurveyOverrides.SuspendLayout()
        Me.grpProration.SuspendLayout()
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
        Me.lblmodifiedDate.DataBindings.Add(New Infrastructure.Control.WicBinding("Text", Me.bsProduct, "LatestLocalModifiedDate", True))
        Me.extBase.SetNeverResize(Me.lblmodifiedDate, False)
        Me.extBase.SetRequired(Me.lblmodifiedDate, False)
        Me.lblmodifiedDate.UseMnemonic = False
        '
        'lblModifiedUser
        '
        Me.lblModifiedUser.DataBindings.Add(New Infrastructure.Control.WicBinding("Text", Me.bsProduct, "LatestModifiedUser", True))
        Me.extBase.SetNeverResize(Me.lblModifiedUser, False)
        Me.extBase.SetRequired(Me.lblModifiedUser, False)
        Me.lblModifiedUser.UseMnemonic = False
        '
        'txtFocus
        '
        Me.extBase.SetCanBeNegative(Me.txtFocus, False)
        Me.extBase.SetIntegerLength(Me.txtFocus, CType(0, Byte))
        Me.txtFocus.TabIndex = 14
        Me.extBase.SetValueType(Me.txtFocus, Infrastructure.Control.AcceptedType.DecimalType)
        '
        'lblSubcategoryNumber
        '
        Me.lblSubcategoryNumber.ForeColor = System.Drawing.Color.Red
        Me.lblSubcategoryNumber.Location = New System.Drawing.Point(59, 93)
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
        Me.lblFormulaReportingType.Location = New System.Drawing.Point(42, 322)
        Me.lblFormulaReportingType.Name = "lblFormulaReportingType"
        Me.extBase.SetNeverResize(Me.lblFormulaReportingType, False)
        Me.extBase.SetRequired(Me.lblFormulaReportingType, False)
        Me.lblFormulaReportingType.Size = New System.Drawing.Size(130, 13)
        Me.lblFormulaReportingType.TabIndex = 12
        Me.lblFormulaReportingType.Text = "Formula Reporting Type"
        Me.lblFormulaReportingType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblFormulaReportingType.UseMnemonic = False
        '
        'lblRulesUOM
        '
        Me.lblRulesUOM.ForeColor = System.Drawing.Color.Red
        Me.lblRulesUOM.Location = New System.Drawing.Point(108, 238)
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
        Me.lblSubcategory.Location = New System.Drawing.Point(69, 123)
        Me.lblSubcategory.Name = "lblSubcategory"
        Me.extBase.SetNeverResize(Me.lblSubcategory, False)
        Me.extBase.SetRequired(Me.lblSubcategory, True)
        Me.lblSubcategory.Size = New System.Drawing.Size(104, 13)
        Me.lblSubcategory.TabIndex = 0
        Me.lblSubcategory.Text = "*Subcategory Name"
        Me.lblSubcategory.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblSubcategory.UseMnemonic = False
        '
        'txtSubcategory
        '
        Me.extBase.SetCanBeNegative(Me.txtSubcategory, False)
        Me.txtSubcategory.DataBindings.Add(New Infrastructure.Control.WicBinding("Text", Me.bsProduct, "Name", True))
        Me.extBase.SetIntegerLength(Me.txtSubcategory, CType(0, Byte))
        Me.txtSubcategory.Location = New System.Drawing.Point(179, 120)
        Me.txtSubcategory.MaxLength = 50
        Me.txtSubcategory.Name = "txtSubcategory"
        Me.txtSubcategory.Size = New System.Drawing.Size(314, 20)
        Me.txtSubcategory.TabIndex = 2
        Me.extBase.SetValueType(Me.txtSubcategory, Infrastructure.Control.AcceptedType.CompleteStringType)
        '
        'bsProduct
        '
        Me.bsProduct.AllowNew = False
        Me.bsProduct.DataMember = "cProductList"
        Me.bsProduct.DataSource = GetType(FoodManagement.Food.Interface.BusinessEntities.cFoodCategory)
        '
        'txtSubcategoryNumber
        '
        Me.extBase.SetCanBeNegative(Me.txtSubcategoryNumber, False)
        Me.txtSubcategoryNumber.DataBindings.Add(New Infrastructure.Control.WicBinding("Text", Me.bsProduct, "DisplaySubcategoryNr", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "###"))
        Me.extBase.SetIntegerLength(Me.txtSubcategoryNumber, CType(0, Byte))
        Me.txtSubcategoryNumber.Location = New System.Drawing.Point(179, 91)
        Me.txtSubcategoryNumber.MaxLength = 3
        Me.txtSubcategoryNumber.Name = "txtSubcategoryNumber"
        Me.txtSubcategoryNumber.Size = New System.Drawing.Size(48, 20)
        Me.txtSubcategoryNumber.TabIndex = 1
        Me.extBase.SetValueType(Me.txtSubcategoryNumber, Infrastructure.Control.AcceptedType.IntegerType)
        '
        'txtMinimumIssuance
        '
        Me.extBase.SetCanBeNegative(Me.txtMinimumIssuance, False)
        Me.txtMinimumIssuance.DataBindings.Add(New Infrastructure.Control.WicBinding("Text", Me.bsProduct, "DisplayMinimumIssuanceNr", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "##0"))
        Me.extBase.SetIntegerLength(Me.txtMinimumIssuance, CType(3, Byte))
        Me.txtMinimumIssuance.Location = New System.Drawing.Point(527, 211)
        Me.txtMinimumIssuance.MaxLength = 6
        Me.txtMinimumIssuance.Name = "txtMinimumIssuance"
        Me.txtMinimumIssuance.Size = New System.Drawing.Size(48, 20)
        Me.txtMinimumIssuance.TabIndex = 15
        Me.extBase.SetValueType(Me.txtMinimumIssuance, Infrastructure.Control.AcceptedType.DecimalType)
        '
        'lblMinimumIssuance
        '
        Me.lblMinimumIssuance.ForeColor = System.Drawing.Color.Red
        Me.lblMinimumIssuance.Location = New System.Drawing.Point(408, 214)
        Me.lblMinimumIssuance.Name = "lblMinimumIssuance"
        Me.extBase.SetNeverResize(Me.lblMinimumIssuance, False)
        Me.extBase.SetRequired(Me.lblMinimumIssuance, True)
        Me.lblMinimumIssuance.Size = New System.Drawing.Size(114, 13)
        Me.lblMinimumIssuance.TabIndex = 19
        Me.lblMinimumIssuance.Text = "*Minimum Issuance"
        Me.lblMinimumIssuance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblMinimumIssuance.UseMnemonic = False
        '
        'lblMultiplierIssuance
        '
        Me.lblMultiplierIssuance.Location = New System.Drawing.Point(397, 246)
        Me.lblMultiplierIssuance.Name = "lblMultiplierIssuance"
        Me.extBase.SetNeverResize(Me.lblMultiplierIssuance, False)
        Me.extBase.SetRequired(Me.lblMultiplierIssuance, False)
        Me.lblMultiplierIssuance.Size = New System.Drawing.Size(124, 13)
        Me.lblMultiplierIssuance.TabIndex = 21
        Me.lblMultiplierIssuance.Text = "Multiplier Issuance"
        Me.lblMultiplierIssuance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblMultiplierIssuance.UseMnemonic = False
        '
        'txtMultiplierIssuance
        '
        Me.extBase.SetCanBeNegative(Me.txtMultiplierIssuance, False)
        Me.txtMultiplierIssuance.DataBindings.Add(New Infrastructure.Control.WicBinding("Text", Me.bsProduct, "MultiplierIssuanceNr", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "N0"))
        Me.extBase.SetIntegerLength(Me.txtMultiplierIssuance, CType(2, Byte))
        Me.txtMultiplierIssuance.Location = New System.Drawing.Point(527, 243)
        Me.txtMultiplierIssuance.MaxLength = 2
        Me.txtMultiplierIssuance.Name = "txtMultiplierIssuance"
        Me.txtMultiplierIssuance.Size = New System.Drawing.Size(48, 20)
        Me.txtMultiplierIssuance.TabIndex = 16
        Me.extBase.SetValueType(Me.txtMultiplierIssuance, Infrastructure.Control.AcceptedType.IntegerType)
        '
        'lblIssuanceLevel
        '
        Me.lblIssuanceLevel.ForeColor = System.Drawing.Color.Red
        Me.lblIssuanceLevel.Location = New System.Drawing.Point(400, 182)
        Me.lblIssuanceLevel.Name = "lblIssuanceLevel"
        Me.extBase.SetNeverResize(Me.lblIssuanceLevel, False)
        Me.extBase.SetRequired(Me.lblIssuanceLevel, True)
        Me.lblIssuanceLevel.Size = New System.Drawing.Size(121, 13)
        Me.lblIssuanceLevel.TabIndex = 17
        Me.lblIssuanceLevel.Text = "*Issuance Level"
        Me.lblIssuanceLevel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblIssuanceLevel.UseMnemonic = False
        '
        'txtUnitsPerContainer
        '
        Me.extBase.SetCanBeNegative(Me.txtUnitsPerContainer, False)
        Me.txtUnitsPerContainer.DataBindings.Add(New Infrastructure.Control.WicBinding("Text", Me.bsProductContainer, "UnitsPerContainerNullable", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "N5"))
        Me.extBase.SetIntegerLength(Me.txtUnitsPerContainer, CType(4, Byte))
        Me.txtUnitsPerContainer.Location = New System.Drawing.Point(179, 263)
        Me.txtUnitsPerContainer.MaxLength = 10
        Me.txtUnitsPerContainer.Name = "txtUnitsPerContainer"
        Me.txtUnitsPerContainer.Size = New System.Drawing.Size(113, 20)
        Me.txtUnitsPerContainer.TabIndex = 7
        Me.extBase.SetValueType(Me.txtUnitsPerContainer, Infrastructure.Control.AcceptedType.FloatType)
        '
        'bsProductContainer
        '
        Me.bsProductContainer.AllowNew = False
        Me.bsProductContainer.DataMember = "cProdContainerList"
        Me.bsProductContainer.DataSource = Me.bsProduct
        '
        'txtFluidOunces
        '
        Me.extBase.SetCanBeNegative(Me.txtFluidOunces, False)
        Me.txtFluidOunces.DataBindings.Add(New Infrastructure.Control.WicBinding("Text", Me.bsProductContainer, "PreparedSizeNr", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "N5"))
        Me.extBase.SetIntegerLength(Me.txtFluidOunces, CType(4, Byte))
        Me.txtFluidOunces.Location = New System.Drawing.Point(179, 291)
        Me.txtFluidOunces.MaxLength = 10
        Me.txtFluidOunces.Name = "txtFluidOunces"
        Me.txtFluidOunces.Size = New System.Drawing.Size(113, 20)
        Me.txtFluidOunces.TabIndex = 8
        Me.txtFluidOunces.Text = "32.00000"
        Me.extBase.SetValueType(Me.txtFluidOunces, Infrastructure.Control.AcceptedType.FloatType)
        '
        'lblFluidOunces
        '
        Me.lblFluidOunces.AutoSize = True
        Me.lblFluidOunces.Location = New System.Drawing.Point(99, 294)
        Me.lblFluidOunces.Name = "lblFluidOunces"
        Me.extBase.SetNeverResize(Me.lblFluidOunces, False)
        Me.extBase.SetRequired(Me.lblFluidOunces, False)
        Me.lblFluidOunces.Size = New System.Drawing.Size(73, 13)
        Me.lblFluidOunces.TabIndex = 10
        Me.lblFluidOunces.Text = "Prepared Size"
        Me.lblFluidOunces.UseMnemonic = False
        '
        'lblUnitsPerContainer
        '
        Me.lblUnitsPerContainer.ForeColor = System.Drawing.Color.Red
        Me.lblUnitsPerContainer.Location = New System.Drawing.Point(12, 266)
        Me.lblUnitsPerContainer.Name = "lblUnitsPerContainer"
        Me.extBase.SetNeverResize(Me.lblUnitsPerContainer, False)
        Me.extBase.SetRequired(Me.lblUnitsPerContainer, True)
        Me.lblUnitsPerContainer.Size = New System.Drawing.Size(161, 13)
        Me.lblUnitsPerContainer.TabIndex = 8
        Me.lblUnitsPerContainer.Text = "*Rules Units"
        Me.lblUnitsPerContainer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblUnitsPerContainer.UseMnemonic = False
        '
        'lblMinimumOverride
        '
        Me.lblMinimumOverride.AutoSize = True
        Me.lblMinimumOverride.Location = New System.Drawing.Point(7, 21)
        Me.lblMinimumOverride.Name = "lblMinimumOverride"
        Me.extBase.SetNeverResize(Me.lblMinimumOverride, False)
        Me.extBase.SetRequired(Me.lblMinimumOverride, False)
        Me.lblMinimumOverride.Size = New System.Drawing.Size(92, 13)
        Me.lblMinimumOverride.TabIndex = 0
        Me.lblMinimumOverride.Text = "Minimum Override"
        Me.lblMinimumOverride.UseMnemonic = False
        '
        'lblMaximumOverride
        '
        Me.lblMaximumOverride.AutoSize = True
        Me.lblMaximumOverride.Location = New System.Drawing.Point(225, 21)
        Me.lblMaximumOverride.Name = "lblMaximumOverride"
        Me.extBase.SetNeverResize(Me.lblMaximumOverride, False)
        Me.extBase.SetRequired(Me.lblMaximumOverride, False)
        Me.lblMaximumOverride.Size = New System.Drawing.Size(96, 13)
        Me.lblMaximumOverride.TabIndex = 2
        Me.lblMaximumOverride.Text = "Maximum Override"
        Me.lblMaximumOverride.UseMnemonic = False
        '
        'txtMinimumOverride
        '
        Me.extBase.SetCanBeNegative(Me.txtMinimumOverride, False)
        Me.txtMinimumOverride.DataBindings.Add(New Infrastructure.Control.WicBinding("Text", Me.bsProductContainer, "MinOverridePriceAmt", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "C2"))
        Me.extBase.SetIntegerLength(Me.txtMinimumOverride, CType(3, Byte))
        Me.txtMinimumOverride.Location = New System.Drawing.Point(105, 19)
        Me.txtMinimumOverride.MaxLength = 6
        Me.txtMinimumOverride.Name = "txtMinimumOverride"
        Me.txtMinimumOverride.Size = New System.Drawing.Size(106, 20)
        Me.txtMinimumOverride.TabIndex = 21
        Me.extBase.SetValueType(Me.txtMinimumOverride, Infrastructure.Control.AcceptedType.FloatType)
        '
        'txtMaximumOverride
        '
        Me.extBase.SetCanBeNegative(Me.txtMaximumOverride, False)
        Me.txtMaximumOverride.DataBindings.Add(New Infrastructure.Control.WicBinding("Text", Me.bsProductContainer, "MaxOverridePriceAmt", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "C2"))
        Me.extBase.SetIntegerLength(Me.txtMaximumOverride, CType(3, Byte))
        Me.txtMaximumOverride.Location = New System.Drawing.Point(327, 19)
        Me.txtMaximumOverride.MaxLength = 6
        Me.txtMaximumOverride.Name = "txtMaximumOverride"
        Me.txtMaximumOverride.Size = New System.Drawing.Size(110, 20)
        Me.txtMaximumOverride.TabIndex = 22
        Me.extBase.SetValueType(Me.txtMaximumOverride, Infrastructure.Control.AcceptedType.FloatType)
        '
        'txtProrate1Pct
        '
        Me.extBase.SetCanBeNegative(Me.txtProrate1Pct, False)
        Me.txtProrate1Pct.DataBindings.Add(New Infrastructure.Control.WicBinding("Text", Me.bsProductContainer, "Prorate1PctNullable", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "0.000"))
        Me.extBase.SetIntegerLength(Me.txtProrate1Pct, CType(1, Byte))
        Me.txtProrate1Pct.Location = New System.Drawing.Point(358, 17)
        Me.txtProrate1Pct.MaxLength = 5
        Me.txtProrate1Pct.Name = "txtProrate1Pct"
        Me.txtProrate1Pct.Size = New System.Drawing.Size(53, 20)
        Me.txtProrate1Pct.TabIndex = 20
        Me.txtProrate1Pct.Text = ".333"
        Me.extBase.SetValueType(Me.txtProrate1Pct, Infrastructure.Control.AcceptedType.FloatType)
        '
        'lblProrate1Pct
        '
        Me.lblProrate1Pct.Location = New System.Drawing.Point(278, 19)
        Me.lblProrate1Pct.Name = "lblProrate1Pct"
        Me.extBase.SetNeverResize(Me.lblProrate1Pct, False)
        Me.extBase.SetRequired(Me.lblProrate1Pct, False)
        Me.lblProrate1Pct.Size = New System.Drawing.Size(74, 13)
        Me.lblProrate1Pct.TabIndex = 20
        Me.lblProrate1Pct.Text = "1/3 %-age"
        Me.lblProrate1Pct.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblProrate1Pct.UseMnemonic = False
        '
        'txtProrate2Pct
        '
        Me.extBase.SetCanBeNegative(Me.txtProrate2Pct, False)
        Me.txtProrate2Pct.DataBindings.Add(New Infrastructure.Control.WicBinding("Text", Me.bsProductContainer, "Prorate2PctNullable", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "0.000"))
        Me.extBase.SetIntegerLength(Me.txtProrate2Pct, CType(1, Byte))
        Me.txtProrate2Pct.Location = New System.Drawing.Point(219, 17)
        Me.txtProrate2Pct.MaxLength = 5
        Me.txtProrate2Pct.Name = "txtProrate2Pct"
        Me.txtProrate2Pct.Size = New System.Drawing.Size(53, 20)
        Me.txtProrate2Pct.TabIndex = 19
        Me.txtProrate2Pct.Text = ".667"
        Me.extBase.SetValueType(Me.txtProrate2Pct, Infrastructure.Control.AcceptedType.FloatType)
        '
        'lblProrate2Pct
        '
        Me.lblProrate2Pct.Location = New System.Drawing.Point(139, 19)
        Me.lblProrate2Pct.Name = "lblProrate2Pct"
        Me.extBase.SetNeverResize(Me.lblProrate2Pct, False)
        Me.extBase.SetRequired(Me.lblProrate2Pct, False)
        Me.lblProrate2Pct.Size = New System.Drawing.Size(74, 13)
        Me.lblProrate2Pct.TabIndex = 18
        Me.lblProrate2Pct.Text = "2/3 %-age"
        Me.lblProrate2Pct.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblProrate2Pct.UseMnemonic = False
        '
        'txtReceiptName
        '
        Me.extBase.SetCanBeNegative(Me.txtReceiptName, False)
        Me.txtReceiptName.DataBindings.Add(New Infrastructure.Control.WicBinding("Text", Me.bsProduct, "ShortName", True))
        Me.extBase.SetIntegerLength(Me.txtReceiptName, CType(0, Byte))
        Me.txtReceiptName.Location = New System.Drawing.Point(178, 147)
        Me.txtReceiptName.MaxLength = 24
        Me.txtReceiptName.Name = "txtReceiptName"
        Me.txtReceiptName.Size = New System.Drawing.Size(155, 20)
        Me.txtReceiptName.TabIndex = 3
        Me.extBase.SetValueType(Me.txtReceiptName, Infrastructure.Control.AcceptedType.CompleteStringType)
        '
        'lblReceiptName
        '
        Me.lblReceiptName.ForeColor = System.Drawing.Color.Red
        Me.lblReceiptName.Location = New System.Drawing.Point(84, 151)
        Me.lblReceiptName.Name = "lblReceiptName"
        Me.extBase.SetNeverResize(Me.lblReceiptName, False)
        Me.extBase.SetRequired(Me.lblReceiptName, True)
        Me.lblReceiptName.Size = New System.Drawing.Size(88, 13)
        Me.lblReceiptName.TabIndex = 459
        Me.lblReceiptName.Text = "*Receipt Name"
        Me.lblReceiptName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblReceiptName.UseMnemonic = False
        '
        'lblEndDate
        '
        Me.lblEndDate.ForeColor = System.Drawing.Color.Red
        Me.lblEndDate.Location = New System.Drawing.Point(72, 209)
        Me.lblEndDate.Name = "lblEndDate"
        Me.extBase.SetNeverResize(Me.lblEndDate, False)
        Me.extBase.SetRequired(Me.lblEndDate, True)
        Me.lblEndDate.Size = New System.Drawing.Size(98, 13)
        Me.lblEndDate.TabIndex = 458
        Me.lblEndDate.Text = "*End Date"
        Me.lblEndDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblEndDate.UseMnemonic = False
        '
        'lblEffectiveDate
        '
        Me.lblEffectiveDate.ForeColor = System.Drawing.Color.Red
        Me.lblEffectiveDate.Location = New System.Drawing.Point(73, 179)
        Me.lblEffectiveDate.Name = "lblEffectiveDate"
        Me.extBase.SetNeverResize(Me.lblEffectiveDate, False)
        Me.extBase.SetRequired(Me.lblEffectiveDate, True)
        Me.lblEffectiveDate.Size = New System.Drawing.Size(98, 13)
        Me.lblEffectiveDate.TabIndex = 457
        Me.lblEffectiveDate.Text = "*Effective Date"
        Me.lblEffectiveDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblEffectiveDate.UseMnemonic = False
        '
        'lblIssuanceUOM
        '
        Me.lblIssuanceUOM.ForeColor = System.Drawing.Color.Red
        Me.lblIssuanceUOM.Location = New System.Drawing.Point(401, 150)
        Me.lblIssuanceUOM.Name = "lblIssuanceUOM"
        Me.extBase.SetNeverResize(Me.lblIssuanceUOM, False)
        Me.extBase.SetRequired(Me.lblIssuanceUOM, True)
        Me.lblIssuanceUOM.Size = New System.Drawing.Size(121, 13)
        Me.lblIssuanceUOM.TabIndex = 460
        Me.lblIssuanceUOM.Text = "*Issuance UOM"
        Me.lblIssuanceUOM.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblIssuanceUOM.UseMnemonic = False
        '
        'lblUnitOfMeasure
        '
        Me.lblUnitOfMeasure.AutoSize = True
        Me.lblUnitOfMeasure.Location = New System.Drawing.Point(696, 148)
        Me.lblUnitOfMeasure.Name = "lblUnitOfMeasure"
        Me.extBase.SetNeverResize(Me.lblUnitOfMeasure, False)
        Me.extBase.SetRequired(Me.lblUnitOfMeasure, False)
        Me.lblUnitOfMeasure.Size = New System.Drawing.Size(0, 13)
        Me.lblUnitOfMeasure.TabIndex = 462
        Me.lblUnitOfMeasure.UseMnemonic = False
        '
        'txtBundledPreferenceNr
        '
        Me.extBase.SetCanBeNegative(Me.txtBundledPreferenceNr, False)
        Me.txtBundledPreferenceNr.DataBindings.Add(New Infrastructure.Control.WicBinding("Text", Me.bsProduct, "BundlePreferenceNr", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "######"))
        Me.extBase.SetIntegerLength(Me.txtBundledPreferenceNr, CType(6, Byte))
        Me.txtBundledPreferenceNr.Location = New System.Drawing.Point(527, 277)
        Me.txtBundledPreferenceNr.MaxLength = 6
        Me.txtBundledPreferenceNr.Name = "txtBundledPreferenceNr"
        Me.txtBundledPreferenceNr.Size = New System.Drawing.Size(48, 20)
        Me.txtBundledPreferenceNr.TabIndex = 17
        Me.extBase.SetValueType(Me.txtBundledPreferenceNr, Infrastructure.Control.AcceptedType.IntegerType)
        '
        'lblBundledPreferenceNr
        '
        Me.lblBundledPreferenceNr.Location = New System.Drawing.Point(397, 280)
        Me.lblBundledPreferenceNr.Name = "lblBundledPreferenceNr"
        Me.extBase.SetNeverResize(Me.lblBundledPreferenceNr, False)
        Me.extBase.SetRequired(Me.lblBundledPreferenceNr, False)
        Me.lblBundledPreferenceNr.Size = New System.Drawing.Size(124, 13)
        Me.lblBundledPreferenceNr.TabIndex = 22
        Me.lblBundledPreferenceNr.Text = "Bundle Preference"
        Me.lblBundledPreferenceNr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblBundledPreferenceNr.UseMnemonic = False
        '
        'bsFoodCategory
        '
        Me.bsFoodCategory.AllowNew = False
        Me.bsFoodCategory.DataMember = "cFoodCategoryList"
        Me.bsFoodCategory.DataSource = GetType(FoodManagement.Food.Interface.BusinessEntities.cFoodDatasetEntity)
        '
        'cboRulesUOM
        '
        Me.cboRulesUOM.AllowNull = False
        Me.cboRulesUOM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRulesUOM.FormattingEnabled = True
        Me.cboRulesUOM.Location = New System.Drawing.Point(179, 235)
        Me.cboRulesUOM.MyActiveList = Nothing
        Me.cboRulesUOM.MyList = Nothing
        Me.cboRulesUOM.Name = "cboRulesUOM"
        Me.cboRulesUOM.ReadOnly = False
        Me.cboRulesUOM.Size = New System.Drawing.Size(161, 21)
        Me.cboRulesUOM.TabIndex = 6
        Me.cboRulesUOM.Type = Infrastructure.Control.AcceptedType.DecimalType
        '
        'cboFormulaReportingType
        '
        Me.cboFormulaReportingType.AllowNull = False
        Me.cboFormulaReportingType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFormulaReportingType.FormattingEnabled = True
        Me.cboFormulaReportingType.Location = New System.Drawing.Point(178, 320)
        Me.cboFormulaReportingType.MyActiveList = Nothing
        Me.cboFormulaReportingType.MyList = Nothing
        Me.cboFormulaReportingType.Name = "cboFormulaReportingType"
        Me.cboFormulaReportingType.ReadOnly = False
        Me.cboFormulaReportingType.Size = New System.Drawing.Size(162, 21)
        Me.cboFormulaReportingType.TabIndex = 9
        Me.cboFormulaReportingType.Type = Infrastructure.Control.AcceptedType.DecimalType
        '
        'chkInfantFood
        '
        Me.chkInfantFood.AutoSize = True
        Me.chkInfantFood.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInfantFood.DataBindings.Add(New Infrastructure.Control.WicBinding("Checked", Me.bsProduct, "InfantFoodIn", True))
        Me.chkInfantFood.Location = New System.Drawing.Point(106, 357)
        Me.chkInfantFood.Name = "chkInfantFood"
        Me.chkInfantFood.Size = New System.Drawing.Size(86, 17)
        Me.chkInfantFood.TabIndex = 10
        Me.chkInfantFood.Text = "Infant Food "
        Me.chkInfantFood.UseVisualStyleBackColor = True
        '
        'hlpHelp
        '
        Me.hlpHelp.HelpNamespace = "TALMEBEX_Help.chm"
        '
        'cboUnitOfMeasure
        '
        Me.cboUnitOfMeasure.AllowNull = False
        Me.cboUnitOfMeasure.BackColor = System.Drawing.SystemColors.Window
        Me.cboUnitOfMeasure.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnitOfMeasure.FormattingEnabled = True
        Me.cboUnitOfMeasure.Items.AddRange(New Object() {"Quart"})
        Me.cboUnitOfMeasure.Location = New System.Drawing.Point(527, 144)
        Me.cboUnitOfMeasure.MyActiveList = Nothing
        Me.cboUnitOfMeasure.MyList = Nothing
        Me.cboUnitOfMeasure.Name = "cboUnitOfMeasure"
        Me.cboUnitOfMeasure.ReadOnly = False
        Me.cboUnitOfMeasure.Size = New System.Drawing.Size(159, 21)
        Me.cboUnitOfMeasure.TabIndex = 13
        Me.cboUnitOfMeasure.Type = Infrastructure.Control.AcceptedType.DecimalType
        '
        'cboIssuanceLevel
        '
        Me.cboIssuanceLevel.AllowNull = False
        Me.cboIssuanceLevel.BackColor = System.Drawing.SystemColors.Window
        Me.cboIssuanceLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIssuanceLevel.FormattingEnabled = True
        Me.cboIssuanceLevel.Items.AddRange(New Object() {"Whole"})
        Me.cboIssuanceLevel.Location = New System.Drawing.Point(527, 178)
        Me.cboIssuanceLevel.MyActiveList = Nothing
        Me.cboIssuanceLevel.MyList = Nothing
        Me.cboIssuanceLevel.Name = "cboIssuanceLevel"
        Me.cboIssuanceLevel.ReadOnly = False
        Me.cboIssuanceLevel.Size = New System.Drawing.Size(159, 21)
        Me.cboIssuanceLevel.TabIndex = 14
        Me.cboIssuanceLevel.Type = Infrastructure.Control.AcceptedType.DecimalType
        '
        'grpPriceSurveyOverrides
        '
        Me.grpPriceSurveyOverrides.Controls.Add(Me.lblMinimumOverride)
        Me.grpPriceSurveyOverrides.Controls.Add(Me.lblMaximumOverride)
        Me.grpPriceSurveyOverrides.Controls.Add(Me.txtMinimumOverride)
        Me.grpPriceSurveyOverrides.Controls.Add(Me.txtMaximumOverride)
        Me.grpPriceSurveyOverrides.Location = New System.Drawing.Point(352, 391)
        Me.grpPriceSurveyOverrides.Name = "grpPriceSurveyOverrides"
        Me.grpPriceSurveyOverrides.Size = New System.Drawing.Size(441, 52)
        Me.grpPriceSurveyOverrides.TabIndex = 25
        Me.grpPriceSurveyOverrides.TabStop = False
        Me.grpPriceSurveyOverrides.Text = "Price Survey Overrides"
        '
        'grpProration
        '
        Me.grpProration.Controls.Add(Me.txtProrate1Pct)
        Me.grpProration.Controls.Add(Me.lblProrate1Pct)
        Me.grpProration.Controls.Add(Me.txtProrate2Pct)
        Me.grpProration.Controls.Add(Me.lblProrate2Pct)
        Me.grpProration.Controls.Add(Me.chkProrateToZero)
        Me.grpProration.Location = New System.Drawing.Point(352, 333)
        Me.grpProration.Name = "grpProration"
        Me.grpProration.Size = New System.Drawing.Size(439, 50)
        Me.grpProration.TabIndex = 24
        Me.grpProration.TabStop = False
        Me.grpProration.Text = "Proration"
        '
        'chkProrateToZero
        '
        Me.chkProrateToZero.AutoSize = True
        Me.chkProrateToZero.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkProrateToZero.DataBindings.Add(New Infrastructure.Control.WicBinding("Checked", Me.bsProductContainer, "ProrateToZeroIn", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkProrateToZero.Location = New System.Drawing.Point(18, 19)
        Me.chkProrateToZero.Name = "chkProrateToZero"
        Me.chkProrateToZero.Size = New System.Drawing.Size(103, 17)
        Me.chkProrateToZero.TabIndex = 18
        Me.chkProrateToZero.Text = "Prorate to Zero "
        Me.chkProrateToZero.UseVisualStyleBackColor = True
        '
        'chkAllowCombineAverage
        '
        Me.chkAllowCombineAverage.AutoSize = True
        Me.chkAllowCombineAverage.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAllowCombineAverage.DataBindings.Add(New Infrastructure.Control.WicBinding("Checked", Me.bsProductContainer, "CombineAverageIn", True))
        Me.chkAllowCombineAverage.Location = New System.Drawing.Point(29, 403)
        Me.chkAllowCombineAverage.Name = "chkAllowCombineAverage"
        Me.chkAllowCombineAverage.Size = New System.Drawing.Size(163, 17)
        Me.chkAllowCombineAverage.TabIndex = 12
        Me.chkAllowCombineAverage.Text = "Allow Combine and Average "
        Me.chkAllowCombineAverage.UseVisualStyleBackColor = True
        '
        'chkDirectShipCandidate
        '
        Me.chkDirectShipCandidate.AutoSize = True
        Me.chkDirectShipCandidate.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkDirectShipCandidate.DataBindings.Add(New Infrastructure.Control.WicBinding("Checked", Me.bsProductContainer, "DirectShipCandidateIn", True))
        Me.chkDirectShipCandidate.Location = New System.Drawing.Point(60, 380)
        Me.chkDirectShipCandidate.Name = "chkDirectShipCandidate"
        Me.chkDirectShipCandidate.Size = New System.Drawing.Size(132, 17)
        Me.chkDirectShipCandidate.TabIndex = 11
        Me.chkDirectShipCandidate.Text = "Direct Ship Candidate "
        Me.chkDirectShipCandidate.UseVisualStyleBackColor = True
        '
        'dtmEndDate
        '
        Me.dtmEndDate.BindType = Infrastructure.Control.WICDateTimePicker.BindTypes.DateOnly
        Me.dtmEndDate.CalendarForeColor = System.Drawing.Color.Black
        Me.dtmEndDate.CalendarMonthBackground = System.Drawing.Color.FloralWhite
        Me.dtmEndDate.CanBeNull = False
        Me.dtmEndDate.CustomFormat = "MM/dd/yyyy"
        Me.dtmEndDate.DataBindings.Add(New Infrastructure.Control.WicBinding("DateOnly", Me.bsProduct, "EndDtDate", True))
        Me.dtmEndDate.DateAsSaved = New System.DateTimeOffset(1, 1, 1, 0, 0, 0, 0, System.TimeSpan.Parse("00:00:00"))
        Me.dtmEndDate.DateOnly = New Date(2012, 11, 8, 0, 0, 0, 0)
        Me.dtmEndDate.DateType = Infrastructure.Control.WICDateTimePicker.DateTypes.DateandTime
        Me.dtmEndDate.IncompleteDate = False
        Me.dtmEndDate.Location = New System.Drawing.Point(179, 207)
        Me.dtmEndDate.MaxDate = New Date(2079, 6, 6, 23, 59, 59, 0)
        Me.dtmEndDate.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtmEndDate.Name = "dtmEndDate"
        Me.dtmEndDate.NullableDateAsSaved = New System.DateTimeOffset(1, 1, 1, 0, 0, 0, 0, System.TimeSpan.Parse("00:00:00"))
        Me.dtmEndDate.Offset = New System.DateTimeOffset(2012, 11, 8, 8, 48, 16, 0, System.TimeSpan.Parse("-06:00:00"))
        Me.dtmEndDate.ReadOnly = False
        Me.dtmEndDate.Size = New System.Drawing.Size(96, 20)
        Me.dtmEndDate.SuppressValidation = False
        Me.dtmEndDate.TabIndex = 5
        Me.dtmEndDate.UseTime = False
        Me.dtmEndDate.UseUTC = False
        Me.dtmEndDate.UsingShortDate = False
        Me.dtmEndDate.Value = New Date(2012, 11, 8, 8, 48, 16, 0)
        '
        'dtmEffectiveDate
        '
        Me.dtmEffectiveDate.BindType = Infrastructure.Control.WICDateTimePicker.BindTypes.DateOnly
        Me.dtmEffectiveDate.CalendarForeColor = System.Drawing.Color.Black
        Me.dtmEffectiveDate.CalendarMonthBackground = System.Drawing.Color.FloralWhite
        Me.dtmEffectiveDate.CanBeNull = False
        Me.dtmEffectiveDate.CustomFormat = "MM/dd/yyyy"
        Me.dtmEffectiveDate.DataBindings.Add(New Infrastructure.Control.WicBinding("DateOnly", Me.bsProduct, "EffectiveDtDate", True))
        Me.dtmEffectiveDate.DateAsSaved = New System.DateTimeOffset(1, 1, 1, 0, 0, 0, 0, System.TimeSpan.Parse("00:00:00"))
        Me.dtmEffectiveDate.DateOnly = New Date(2012, 11, 8, 0, 0, 0, 0)
        Me.dtmEffectiveDate.DateType = Infrastructure.Control.WICDateTimePicker.DateTypes.DateandTime
        Me.dtmEffectiveDate.IncompleteDate = False
        Me.dtmEffectiveDate.Location = New System.Drawing.Point(178, 175)
        Me.dtmEffectiveDate.MaxDate = New Date(2079, 6, 6, 23, 59, 59, 0)
        Me.dtmEffectiveDate.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtmEffectiveDate.Name = "dtmEffectiveDate"
        Me.dtmEffectiveDate.NullableDateAsSaved = New System.DateTimeOffset(1, 1, 1, 0, 0, 0, 0, System.TimeSpan.Parse("00:00:00"))
        Me.dtmEffectiveDate.Offset = New System.DateTimeOffset(2012, 11, 8, 8, 48, 16, 0, System.TimeSpan.Parse("-06:00:00"))
        Me.dtmEffectiveDate.ReadOnly = False
        Me.dtmEffectiveDate.Size = New System.Drawing.Size(96, 20)
        Me.dtmEffectiveDate.SuppressValidation = False
        Me.dtmEffectiveDate.TabIndex = 4
        Me.dtmEffectiveDate.UseTime = False
        Me.dtmEffectiveDate.UseUTC = False
        Me.dtmEffectiveDate.UsingShortDate = False
        Me.dtmEffectiveDate.Value = New Date(2012, 11, 8, 8, 48, 16, 0)
        '
        'chkAllowWithInfantFoods
        '
        Me.chkAllowWithInfantFoods.AutoSize = True
        Me.chkAllowWithInfantFoods.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAllowWithInfantFoods.DataBindings.Add(New Infrastructure.Control.WicBinding("Checked", Me.bsProductContainer, "AllowWithInfantIn", True))
        Me.chkAllowWithInfantFoods.Location = New System.Drawing.Point(51, 426)
        Me.chkAllowWithInfantFoods.Name = "chkAllowWithInfantFoods"
        Me.chkAllowWithInfantFoods.Size = New System.Drawing.Size(141, 17)
        Me.chkAllowWithInfantFoods.TabIndex = 13
        Me.chkAllowWithInfantFoods.Text = "Allow With Infant Foods"
        Me.chkAllowWithInfantFoods.UseVisualStyleBackColor = True
        '
        'FoodSubcategoryContainerView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.txtBundledPreferenceNr)
        Me.Controls.Add(Me.lblBundledPreferenceNr)
        Me.Controls.Add(Me.chkAllowWithInfantFoods)
        Me.Controls.Add(Me.lblUnitOfMeasure)
        Me.Controls.Add(Me.lblIssuanceUOM)
        Me.Controls.Add(Me.txtReceiptName)
        Me.Controls.Add(Me.lblReceiptName)
        Me.Controls.Add(Me.lblEndDate)
        Me.Controls.Add(Me.dtmEndDate)
        Me.Controls.Add(Me.lblEffectiveDate)
        Me.Controls.Add(Me.dtmEffectiveDate)
        Me.Controls.Add(Me.grpProration)
        Me.Controls.Add(Me.chkAllowCombineAverage)
        Me.Controls.Add(Me.chkDirectShipCandidate)
        Me.Controls.Add(Me.grpPriceSurveyOverrides)
        Me.Controls.Add(Me.txtUnitsPerContainer)
        Me.Controls.Add(Me.txtFluidOunces)
        Me.Controls.Add(Me.lblFluidOunces)
        Me.Controls.Add(Me.lblUnitsPerContainer)
        Me.Controls.Add(Me.cboIssuanceLevel)
        Me.Controls.Add(Me.lblIssuanceLevel)
        Me.Controls.Add(Me.cboUnitOfMeasure)
        Me.Controls.Add(Me.txtMultiplierIssuance)
        Me.Controls.Add(Me.lblMultiplierIssuance)
        Me.Controls.Add(Me.lblMinimumIssuance)
        Me.Controls.Add(Me.txtMinimumIssuance)
        Me.Controls.Add(Me.chkInfantFood)
        Me.Controls.Add(Me.txtSubcategoryNumber)
        Me.Controls.Add(Me.txtSubcategory)
        Me.Controls.Add(Me.cboFormulaReportingType)
        Me.Controls.Add(Me.cboRulesUOM)
        Me.Controls.Add(Me.lblSubcategory)
        Me.Controls.Add(Me.lblRulesUOM)
        Me.Controls.Add(Me.lblFormulaReportingType)
        Me.Controls.Add(Me.lblSubcategoryNumber)
        Me.HeaderText = "Subcategory"
        Me.HelpButton = True
        Me.hlpHelp.SetHelpKeyword(Me, "/Food_Management_Panels/Subcategory_Details_Panel.htm")
        Me.hlpHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.KeyPreview = True
        Me.Name = "FoodSubcategoryContainerView"
        Me.hlpHelp.SetShowHelp(Me, True)
        Me.ViewName = "Subcategory"
        Me.Controls.SetChildIndex(Me.txtFocus, 0)
        Me.Controls.SetChildIndex(Me.pnlHeader, 0)
        Me.Controls.SetChildIndex(Me.baseNavigatorUserControl, 0)
        Me.Controls.SetChildIndex(Me.lblmodifiedDate, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedUser, 0)
        Me.Controls.SetChildIndex(Me.lblSubcategoryNumber, 0)
        Me.Controls.SetChildIndex(Me.lblFormulaReportingType, 0)
        Me.Controls.SetChildIndex(Me.lblRulesUOM, 0)
        Me.Controls.SetChildIndex(Me.lblSubcategory, 0)
        Me.Controls.SetChildIndex(Me.cboRulesUOM, 0)
        Me.Controls.SetChildIndex(Me.cboFormulaReportingType, 0)
        Me.Controls.SetChildIndex(Me.txtSubcategory, 0)
        Me.Controls.SetChildIndex(Me.txtSubcategoryNumber, 0)
        Me.Controls.SetChildIndex(Me.chkInfantFood, 0)
        Me.Controls.SetChildIndex(Me.txtMinimumIssuance, 0)
        Me.Controls.SetChildIndex(Me.lblMinimumIssuance, 0)
        Me.Controls.SetChildIndex(Me.lblMultiplierIssuance, 0)
        Me.Controls.SetChildIndex(Me.txtMultiplierIssuance, 0)
        Me.Controls.SetChildIndex(Me.cboUnitOfMeasure, 0)
        Me.Controls.SetChildIndex(Me.lblIssuanceLevel, 0)
        Me.Controls.SetChildIndex(Me.cboIssuanceLevel, 0)
        Me.Controls.SetChildIndex(Me.lblUnitsPerContainer, 0)
        Me.Controls.SetChildIndex(Me.lblFluidOunces, 0)
        Me.Controls.SetChildIndex(Me.txtFluidOunces, 0)
        Me.Controls.SetChildIndex(Me.txtUnitsPerContainer, 0)
        Me.Controls.SetChildIndex(Me.grpPriceSurveyOverrides, 0)
        Me.Controls.SetChildIndex(Me.chkDirectShipCandidate, 0)
        Me.Controls.SetChildIndex(Me.chkAllowCombineAverage, 0)
        Me.Controls.SetChildIndex(Me.grpProration, 0)
        Me.Controls.SetChildIndex(Me.dtmEffectiveDate, 0)
        Me.Controls.SetChildIndex(Me.lblEffectiveDate, 0)
        Me.Controls.SetChildIndex(Me.dtmEndDate, 0)
        Me.Controls.SetChildIndex(Me.lblEndDate, 0)
        Me.Controls.SetChildIndex(Me.lblReceiptName, 0)
        Me.Controls.SetChildIndex(Me.txtReceiptName, 0)
        Me.Controls.SetChildIndex(Me.lblIssuanceUOM, 0)
        Me.Controls.SetChildIndex(Me.lblUnitOfMeasure, 0)
        Me.Controls.SetChildIndex(Me.chkAllowWithInfantFoods, 0)
        Me.Controls.SetChildIndex(Me.lblBundledPreferenceNr, 0)
        Me.Controls.SetChildIndex(Me.txtBundledPreferenceNr, 0)
        Me.pnlHeader.ResumeLayout(False)
        CType(Me.bsProduct, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsProductContainer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsFoodCategory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPriceSurveyOverrides.ResumeLayout(False)
        Me.grpPriceSurveyOverrides.PerformLayout()
        Me.grpProration.ResumeLayout(False)
        Me.grpProration.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents extBase As Infrastructure.Control.WICExtender
    Friend WithEvents lblSubcategoryNumber As System.Windows.Forms.Label
    Friend WithEvents lblFormulaReportingType As System.Windows.Forms.Label
    Friend WithEvents lblRulesUOM As System.Windows.Forms.Label
    Friend WithEvents lblSubcategory As System.Windows.Forms.Label
    Friend WithEvents cboRulesUOM As Infrastructure.Control.WICComboBox
    Friend WithEvents cboFormulaReportingType As Infrastructure.Control.WICComboBox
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
    Friend WithEvents cboUnitOfMeasure As Infrastructure.Control.WICComboBox
    Friend WithEvents cboIssuanceLevel As Infrastructure.Control.WICComboBox
    Friend WithEvents lblIssuanceLevel As System.Windows.Forms.Label
    Friend WithEvents txtUnitsPerContainer As System.Windows.Forms.TextBox
    Friend WithEvents txtFluidOunces As System.Windows.Forms.TextBox
    Friend WithEvents lblFluidOunces As System.Windows.Forms.Label
    Friend WithEvents lblUnitsPerContainer As System.Windows.Forms.Label
    Friend WithEvents grpPriceSurveyOverrides As System.Windows.Forms.GroupBox
    Friend WithEvents lblMinimumOverride As System.Windows.Forms.Label
    Friend WithEvents lblMaximumOverride As System.Windows.Forms.Label
    Friend WithEvents txtMinimumOverride As System.Windows.Forms.TextBox
    Friend WithEvents txtMaximumOverride As System.Windows.Forms.TextBox
    Friend WithEvents grpProration As System.Windows.Forms.GroupBox
    Friend WithEvents txtProrate1Pct As System.Windows.Forms.TextBox
    Friend WithEvents lblProrate1Pct As System.Windows.Forms.Label
    Friend WithEvents txtProrate2Pct As System.Windows.Forms.TextBox
    Friend WithEvents lblProrate2Pct As System.Windows.Forms.Label
    Friend WithEvents chkProrateToZero As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowCombineAverage As System.Windows.Forms.CheckBox
    Friend WithEvents chkDirectShipCandidate As System.Windows.Forms.CheckBox
    Friend WithEvents bsProductContainer As System.Windows.Forms.BindingSource
    Friend WithEvents txtReceiptName As System.Windows.Forms.TextBox
    Friend WithEvents lblReceiptName As System.Windows.Forms.Label
    Friend WithEvents lblEndDate As System.Windows.Forms.Label
    Friend WithEvents dtmEndDate As Infrastructure.Control.WICDateTimePicker
    Friend WithEvents lblEffectiveDate As System.Windows.Forms.Label
    Friend WithEvents dtmEffectiveDate As Infrastructure.Control.WICDateTimePicker
    Friend WithEvents lblIssuanceUOM As System.Windows.Forms.Label
    Friend WithEvents lblUnitOfMeasure As System.Windows.Forms.Label
    Friend WithEvents chkAllowWithInfantFoods As System.Windows.Forms.CheckBox
    Friend WithEvents txtBundledPreferenceNr As System.Windows.Forms.TextBox
    Friend WithEvents lblBundledPreferenceNr As System.Windows.Forms.Label
End Class
End Namespace
