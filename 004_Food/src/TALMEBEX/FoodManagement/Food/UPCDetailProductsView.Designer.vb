Namespace TALMEBEX.FoodManagement.Food
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UPCDetailProductsView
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UPCDetailProductsView))
        Me.extBase = New TALMEBEX.Infrastructure.Control.WICExtender(Me.components)
        Me.llblManufacturer = New System.Windows.Forms.LinkLabel
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.bsDetailProduct = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsProductContainer = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsProduct = New System.Windows.Forms.BindingSource(Me.components)
        Me.txtUnits = New System.Windows.Forms.TextBox
        Me.lblUnits = New System.Windows.Forms.Label
        Me.lblEffectiveDate = New System.Windows.Forms.Label
        Me.lblEndDate = New System.Windows.Forms.Label
        Me.lblUnitTypeValue = New System.Windows.Forms.Label
        Me.lblDescription = New System.Windows.Forms.Label
        Me.rdoByDescription = New System.Windows.Forms.RadioButton
        Me.rdoByUPCNumber = New System.Windows.Forms.RadioButton
        Me.rdoIncludeActiveOnly = New System.Windows.Forms.RadioButton
        Me.rdoIncludeAll = New System.Windows.Forms.RadioButton
        Me.rdoIncludeInactiveOnly = New System.Windows.Forms.RadioButton
        Me.llblInfoManufacturer = New System.Windows.Forms.LinkLabel
        Me.llblCheckDigitTool = New System.Windows.Forms.LinkLabel
        Me.lblUPCFormat = New System.Windows.Forms.Label
        Me.lblStoredUPC = New System.Windows.Forms.Label
        Me.txtStoredUPC = New System.Windows.Forms.TextBox
        Me.lblUPCNumber = New System.Windows.Forms.Label
        Me.txtUPCNumber = New System.Windows.Forms.TextBox
        Me.lblUPCUnitOfMeasure = New System.Windows.Forms.Label
        Me.lblPackageSize = New System.Windows.Forms.Label
        Me.txtBenefitQuantity = New System.Windows.Forms.TextBox
        Me.txtPackageSize = New System.Windows.Forms.TextBox
        Me.lblBenefitQuantity = New System.Windows.Forms.Label
        Me.txtBenefitDescription = New System.Windows.Forms.TextBox
        Me.lblBenefitDescription = New System.Windows.Forms.Label
        Me.lblUPCAValue = New System.Windows.Forms.Label
        Me.lblUnitOfMeasure = New System.Windows.Forms.Label
        Me.lblAPLType = New System.Windows.Forms.Label
        Me.bngSecondary = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.SubcategoryNavigatorCountItem = New System.Windows.Forms.ToolStripLabel
        Me.lblNavigatorLeft = New System.Windows.Forms.ToolStripLabel
        Me.cboSubcategoryNavigator = New System.Windows.Forms.ToolStripComboBox
        Me.SubcategoryNavigatorMovePreviousItem = New System.Windows.Forms.ToolStripButton
        Me.SubcategoryNavigatorSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.SubcategoryNavigatorPositionItem = New System.Windows.Forms.ToolStripTextBox
        Me.SubcategoryNavigatorSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.SubcategoryNavigatorMoveNextItem = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.bngTertiary = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.ContainerNavigatorCountItem = New System.Windows.Forms.ToolStripLabel
        Me.lblContainerNavigatorLeft = New System.Windows.Forms.ToolStripLabel
        Me.cboContainerNavigator = New System.Windows.Forms.ToolStripComboBox
        Me.ContainerNavigatorMovePrevItem = New System.Windows.Forms.ToolStripButton
        Me.ContainerToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ContainerNavigatorPositionItem = New System.Windows.Forms.ToolStripTextBox
        Me.ContainerToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ContainerNavigatorMoveNextItem = New System.Windows.Forms.ToolStripButton
        Me.ContainerToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.chkGeneric = New System.Windows.Forms.CheckBox
        Me.chkExcludeFromAllAuthorized = New TALMEBEX.Infrastructure.Control.ToggleCheckBox
        Me.cboManufacturer = New TALMEBEX.Infrastructure.Control.WICComboBox
        Me.grpView = New System.Windows.Forms.GroupBox
        Me.grpInclude = New System.Windows.Forms.GroupBox
        Me.dtmEffectiveDate = New TALMEBEX.Infrastructure.Control.WICDateTimePicker
        Me.dtmEndDate = New TALMEBEX.Infrastructure.Control.WICDateTimePicker
        Me.bsFoodCategory = New System.Windows.Forms.BindingSource(Me.components)
        Me.hlpHelp = New System.Windows.Forms.HelpProvider
        Me.cboInfoManufacturer = New TALMEBEX.Infrastructure.Control.WICComboBox
        Me.cboUPCFormat = New TALMEBEX.Infrastructure.Control.WICComboBox
        Me.cboUPCUnitOfMeasure = New TALMEBEX.Infrastructure.Control.WICComboBox
        Me.chkHideVendorPrice = New System.Windows.Forms.CheckBox
        Me.cblAPLType = New TALMEBEX.Infrastructure.Control.WICCheckedListBox
        Me.bsDetailProductAPLType = New System.Windows.Forms.BindingSource(Me.components)
        Me.pnlHeader.SuspendLayout()
        CType(Me.bsDetailProduct, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsProductContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsProduct, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bngSecondary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.bngSecondary.SuspendLayout()
        CType(Me.bngTertiary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.bngTertiary.SuspendLayout()
        Me.grpView.SuspendLayout()
        Me.grpInclude.SuspendLayout()
        CType(Me.bsFoodCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsDetailProductAPLType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'baseNavigatorUserControl
        '
        Me.baseNavigatorUserControl.BindingSource = Me.bsDetailProduct
        Me.baseNavigatorUserControl.Dock = System.Windows.Forms.DockStyle.None
        Me.baseNavigatorUserControl.Location = New System.Drawing.Point(0, 107)
        Me.baseNavigatorUserControl.NavigatorAddIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorAddIsUsed = True
        Me.baseNavigatorUserControl.NavigatorDeleteIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorDeleteIsUsed = True
        Me.baseNavigatorUserControl.NavigatorEditIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorEditIsUsed = True
        Me.baseNavigatorUserControl.NavigatorLabelText = "UPC/PLU Detail Product"
        Me.baseNavigatorUserControl.TabIndex = 0
        '
        'bngPrimary
        '
        Me.bngPrimary.BindingSource = Me.bsFoodCategory
        Me.bngPrimary.Dock = System.Windows.Forms.DockStyle.Top
        Me.bngPrimary.NavigatorLabelText = "Category"
        '
        'pnlHeader
        '
        Me.pnlHeader.Controls.Add(Me.bngTertiary)
        Me.pnlHeader.Controls.Add(Me.bngSecondary)
        Me.pnlHeader.Location = New System.Drawing.Point(0, -1)
        Me.pnlHeader.Size = New System.Drawing.Size(800, 105)
        Me.pnlHeader.Controls.SetChildIndex(Me.bngPrimary, 0)
        Me.pnlHeader.Controls.SetChildIndex(Me.bngSecondary, 0)
        Me.pnlHeader.Controls.SetChildIndex(Me.bngTertiary, 0)
        '
        'lblmodifiedDate
        '
        Me.lblmodifiedDate.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsDetailProduct, "LocalModifiedDate", True))
        Me.extBase.SetNeverResize(Me.lblmodifiedDate, False)
        Me.extBase.SetRequired(Me.lblmodifiedDate, False)
        Me.lblmodifiedDate.TabIndex = 34
        Me.lblmodifiedDate.UseMnemonic = False
        '
        'lblModifiedUser
        '
        Me.lblModifiedUser.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsDetailProduct, "ModifiedUserName", True))
        Me.extBase.SetNeverResize(Me.lblModifiedUser, False)
        Me.extBase.SetRequired(Me.lblModifiedUser, False)
        Me.lblModifiedUser.TabIndex = 33
        Me.lblModifiedUser.UseMnemonic = False
        '
        'txtFocus
        '
        Me.extBase.SetCanBeNegative(Me.txtFocus, False)
        Me.extBase.SetIntegerLength(Me.txtFocus, CType(0, Byte))
        Me.extBase.SetValueType(Me.txtFocus, TALMEBEX.Infrastructure.Control.AcceptedType.None)
        '
        'llblManufacturer
        '
        Me.llblManufacturer.AutoSize = True
        Me.llblManufacturer.Location = New System.Drawing.Point(450, 230)
        Me.llblManufacturer.Name = "llblManufacturer"
        Me.extBase.SetNeverResize(Me.llblManufacturer, False)
        Me.extBase.SetRequired(Me.llblManufacturer, False)
        Me.llblManufacturer.Size = New System.Drawing.Size(110, 13)
        Me.llblManufacturer.TabIndex = 24
        Me.llblManufacturer.TabStop = True
        Me.llblManufacturer.Text = "Rebate Manufacturer"
        Me.llblManufacturer.UseMnemonic = False
        '
        'txtDescription
        '
        Me.extBase.SetCanBeNegative(Me.txtDescription, False)
        Me.txtDescription.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsDetailProduct, "Description", True))
        Me.extBase.SetIntegerLength(Me.txtDescription, CType(0, Byte))
        Me.txtDescription.Location = New System.Drawing.Point(146, 200)
        Me.txtDescription.MaxLength = 50
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(312, 20)
        Me.txtDescription.TabIndex = 3
        Me.extBase.SetValueType(Me.txtDescription, TALMEBEX.Infrastructure.Control.AcceptedType.No_Sanitize)
        '
        'bsDetailProduct
        '
        Me.bsDetailProduct.AllowNew = False
        Me.bsDetailProduct.DataMember = "cDetailActiveProductList"
        Me.bsDetailProduct.DataSource = Me.bsProductContainer
        Me.bsDetailProduct.Filter = ""
        '
        'bsProductContainer
        '
        Me.bsProductContainer.DataMember = "cProdContainerList"
        Me.bsProductContainer.DataSource = Me.bsProduct
        '
        'bsProduct
        '
        Me.bsProduct.DataMember = "cProductList"
        Me.bsProduct.DataSource = GetType(TALMEBEX.FoodManagement.Food.Interface.BusinessEntities.cFoodCategory)
        '
        'txtUnits
        '
        Me.extBase.SetCanBeNegative(Me.txtUnits, False)
        Me.txtUnits.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsDetailProduct, "Quantity", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, "0", "##0.0#"))
        Me.extBase.SetIntegerLength(Me.txtUnits, CType(3, Byte))
        Me.txtUnits.Location = New System.Drawing.Point(146, 380)
        Me.txtUnits.MaxLength = 6
        Me.txtUnits.Name = "txtUnits"
        Me.txtUnits.Size = New System.Drawing.Size(82, 20)
        Me.txtUnits.TabIndex = 16
        Me.extBase.SetValueType(Me.txtUnits, TALMEBEX.Infrastructure.Control.AcceptedType.Currency)
        '
        'lblUnits
        '
        Me.lblUnits.Location = New System.Drawing.Point(77, 382)
        Me.lblUnits.Name = "lblUnits"
        Me.extBase.SetNeverResize(Me.lblUnits, False)
        Me.extBase.SetRequired(Me.lblUnits, False)
        Me.lblUnits.Size = New System.Drawing.Size(63, 13)
        Me.lblUnits.TabIndex = 15
        Me.lblUnits.Text = "Units"
        Me.lblUnits.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblUnits.UseMnemonic = False
        '
        'lblEffectiveDate
        '
        Me.lblEffectiveDate.ForeColor = System.Drawing.Color.Red
        Me.lblEffectiveDate.Location = New System.Drawing.Point(478, 262)
        Me.lblEffectiveDate.Name = "lblEffectiveDate"
        Me.extBase.SetNeverResize(Me.lblEffectiveDate, False)
        Me.extBase.SetRequired(Me.lblEffectiveDate, True)
        Me.lblEffectiveDate.Size = New System.Drawing.Size(82, 13)
        Me.lblEffectiveDate.TabIndex = 26
        Me.lblEffectiveDate.Text = "*Effective Date"
        Me.lblEffectiveDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblEffectiveDate.UseMnemonic = False
        '
        'lblEndDate
        '
        Me.lblEndDate.Location = New System.Drawing.Point(481, 292)
        Me.lblEndDate.Name = "lblEndDate"
        Me.extBase.SetNeverResize(Me.lblEndDate, False)
        Me.extBase.SetRequired(Me.lblEndDate, False)
        Me.lblEndDate.Size = New System.Drawing.Size(79, 13)
        Me.lblEndDate.TabIndex = 28
        Me.lblEndDate.Text = "End Date"
        Me.lblEndDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblEndDate.UseMnemonic = False
        '
        'lblUnitTypeValue
        '
        Me.lblUnitTypeValue.AutoSize = True
        Me.lblUnitTypeValue.Location = New System.Drawing.Point(234, 382)
        Me.lblUnitTypeValue.Name = "lblUnitTypeValue"
        Me.extBase.SetNeverResize(Me.lblUnitTypeValue, False)
        Me.extBase.SetRequired(Me.lblUnitTypeValue, False)
        Me.lblUnitTypeValue.Size = New System.Drawing.Size(40, 13)
        Me.lblUnitTypeValue.TabIndex = 17
        Me.lblUnitTypeValue.Text = "Quarts"
        Me.lblUnitTypeValue.UseMnemonic = False
        '
        'lblDescription
        '
        Me.lblDescription.ForeColor = System.Drawing.Color.Red
        Me.lblDescription.Location = New System.Drawing.Point(74, 203)
        Me.lblDescription.Name = "lblDescription"
        Me.extBase.SetNeverResize(Me.lblDescription, False)
        Me.extBase.SetRequired(Me.lblDescription, True)
        Me.lblDescription.Size = New System.Drawing.Size(66, 13)
        Me.lblDescription.TabIndex = 2
        Me.lblDescription.Text = "*Description"
        Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDescription.UseMnemonic = False
        '
        'rdoByDescription
        '
        Me.rdoByDescription.AutoSize = True
        Me.rdoByDescription.Location = New System.Drawing.Point(7, 19)
        Me.rdoByDescription.Name = "rdoByDescription"
        Me.rdoByDescription.Size = New System.Drawing.Size(93, 17)
        Me.rdoByDescription.TabIndex = 0
        Me.rdoByDescription.TabStop = True
        Me.rdoByDescription.Text = "By Description"
        Me.extBase.SetToggle(Me.rdoByDescription, False)
        Me.rdoByDescription.UseVisualStyleBackColor = True
        '
        'rdoByUPCNumber
        '
        Me.rdoByUPCNumber.AutoSize = True
        Me.rdoByUPCNumber.Location = New System.Drawing.Point(103, 19)
        Me.rdoByUPCNumber.Name = "rdoByUPCNumber"
        Me.rdoByUPCNumber.Size = New System.Drawing.Size(82, 17)
        Me.rdoByUPCNumber.TabIndex = 1
        Me.rdoByUPCNumber.TabStop = True
        Me.rdoByUPCNumber.Text = "By UPC/PLU"
        Me.extBase.SetToggle(Me.rdoByUPCNumber, False)
        Me.rdoByUPCNumber.UseVisualStyleBackColor = True
        '
        'rdoIncludeActiveOnly
        '
        Me.rdoIncludeActiveOnly.AutoSize = True
        Me.rdoIncludeActiveOnly.Location = New System.Drawing.Point(5, 19)
        Me.rdoIncludeActiveOnly.Name = "rdoIncludeActiveOnly"
        Me.rdoIncludeActiveOnly.Size = New System.Drawing.Size(118, 17)
        Me.rdoIncludeActiveOnly.TabIndex = 0
        Me.rdoIncludeActiveOnly.TabStop = True
        Me.rdoIncludeActiveOnly.Text = "Include Active Only"
        Me.extBase.SetToggle(Me.rdoIncludeActiveOnly, False)
        Me.rdoIncludeActiveOnly.UseVisualStyleBackColor = True
        '
        'rdoIncludeAll
        '
        Me.rdoIncludeAll.AutoSize = True
        Me.rdoIncludeAll.Location = New System.Drawing.Point(142, 19)
        Me.rdoIncludeAll.Name = "rdoIncludeAll"
        Me.rdoIncludeAll.Size = New System.Drawing.Size(74, 17)
        Me.rdoIncludeAll.TabIndex = 1
        Me.rdoIncludeAll.TabStop = True
        Me.rdoIncludeAll.Text = "Include All"
        Me.extBase.SetToggle(Me.rdoIncludeAll, False)
        Me.rdoIncludeAll.UseVisualStyleBackColor = True
        '
        'rdoIncludeInactiveOnly
        '
        Me.rdoIncludeInactiveOnly.AutoSize = True
        Me.rdoIncludeInactiveOnly.Location = New System.Drawing.Point(235, 19)
        Me.rdoIncludeInactiveOnly.Name = "rdoIncludeInactiveOnly"
        Me.rdoIncludeInactiveOnly.Size = New System.Drawing.Size(127, 17)
        Me.rdoIncludeInactiveOnly.TabIndex = 2
        Me.rdoIncludeInactiveOnly.TabStop = True
        Me.rdoIncludeInactiveOnly.Text = "Include Inactive Only"
        Me.extBase.SetToggle(Me.rdoIncludeInactiveOnly, False)
        Me.rdoIncludeInactiveOnly.UseVisualStyleBackColor = True
        '
        'llblInfoManufacturer
        '
        Me.llblInfoManufacturer.AutoSize = True
        Me.llblInfoManufacturer.Location = New System.Drawing.Point(488, 200)
        Me.llblInfoManufacturer.Name = "llblInfoManufacturer"
        Me.extBase.SetNeverResize(Me.llblInfoManufacturer, False)
        Me.extBase.SetRequired(Me.llblInfoManufacturer, False)
        Me.llblInfoManufacturer.Size = New System.Drawing.Size(72, 13)
        Me.llblInfoManufacturer.TabIndex = 22
        Me.llblInfoManufacturer.TabStop = True
        Me.llblInfoManufacturer.Text = "Manufacturer"
        Me.llblInfoManufacturer.UseMnemonic = False
        '
        'llblCheckDigitTool
        '
        Me.llblCheckDigitTool.AutoSize = True
        Me.llblCheckDigitTool.Location = New System.Drawing.Point(283, 231)
        Me.llblCheckDigitTool.Name = "llblCheckDigitTool"
        Me.extBase.SetNeverResize(Me.llblCheckDigitTool, False)
        Me.extBase.SetRequired(Me.llblCheckDigitTool, False)
        Me.llblCheckDigitTool.Size = New System.Drawing.Size(83, 13)
        Me.llblCheckDigitTool.TabIndex = 6
        Me.llblCheckDigitTool.TabStop = True
        Me.llblCheckDigitTool.Text = "Check Digit Tool"
        Me.llblCheckDigitTool.UseMnemonic = False
        '
        'lblUPCFormat
        '
        Me.lblUPCFormat.Location = New System.Drawing.Point(35, 233)
        Me.lblUPCFormat.Name = "lblUPCFormat"
        Me.extBase.SetNeverResize(Me.lblUPCFormat, False)
        Me.extBase.SetRequired(Me.lblUPCFormat, False)
        Me.lblUPCFormat.Size = New System.Drawing.Size(105, 13)
        Me.lblUPCFormat.TabIndex = 4
        Me.lblUPCFormat.Text = "Format"
        Me.lblUPCFormat.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblUPCFormat.UseMnemonic = False
        '
        'lblStoredUPC
        '
        Me.lblStoredUPC.Location = New System.Drawing.Point(16, 293)
        Me.lblStoredUPC.Name = "lblStoredUPC"
        Me.extBase.SetNeverResize(Me.lblStoredUPC, False)
        Me.extBase.SetRequired(Me.lblStoredUPC, False)
        Me.lblStoredUPC.Size = New System.Drawing.Size(124, 13)
        Me.lblStoredUPC.TabIndex = 9
        Me.lblStoredUPC.Text = "Stored UPC/PLU Number"
        Me.lblStoredUPC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblStoredUPC.UseMnemonic = False
        '
        'txtStoredUPC
        '
        Me.extBase.SetCanBeNegative(Me.txtStoredUPC, False)
        Me.txtStoredUPC.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsDetailProduct, "StoredUPC", True))
        Me.extBase.SetIntegerLength(Me.txtStoredUPC, CType(17, Byte))
        Me.txtStoredUPC.Location = New System.Drawing.Point(146, 290)
        Me.txtStoredUPC.MaxLength = 17
        Me.txtStoredUPC.Name = "txtStoredUPC"
        Me.txtStoredUPC.ReadOnly = True
        Me.txtStoredUPC.Size = New System.Drawing.Size(127, 20)
        Me.txtStoredUPC.TabIndex = 10
        Me.txtStoredUPC.TabStop = False
        Me.extBase.SetValueType(Me.txtStoredUPC, TALMEBEX.Infrastructure.Control.AcceptedType.Number_Sanitize)
        '
        'lblUPCNumber
        '
        Me.lblUPCNumber.Location = New System.Drawing.Point(35, 263)
        Me.lblUPCNumber.Name = "lblUPCNumber"
        Me.extBase.SetNeverResize(Me.lblUPCNumber, False)
        Me.extBase.SetRequired(Me.lblUPCNumber, False)
        Me.lblUPCNumber.Size = New System.Drawing.Size(105, 13)
        Me.lblUPCNumber.TabIndex = 7
        Me.lblUPCNumber.Text = "UPC/PLU Number"
        Me.lblUPCNumber.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblUPCNumber.UseMnemonic = False
        '
        'txtUPCNumber
        '
        Me.extBase.SetCanBeNegative(Me.txtUPCNumber, False)
        Me.txtUPCNumber.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsDetailProduct, "UPC", True))
        Me.extBase.SetIntegerLength(Me.txtUPCNumber, CType(17, Byte))
        Me.txtUPCNumber.Location = New System.Drawing.Point(146, 260)
        Me.txtUPCNumber.MaxLength = 14
        Me.txtUPCNumber.Name = "txtUPCNumber"
        Me.txtUPCNumber.Size = New System.Drawing.Size(113, 20)
        Me.txtUPCNumber.TabIndex = 8
        Me.extBase.SetValueType(Me.txtUPCNumber, TALMEBEX.Infrastructure.Control.AcceptedType.Number_Sanitize)
        '
        'lblUPCUnitOfMeasure
        '
        Me.lblUPCUnitOfMeasure.Location = New System.Drawing.Point(16, 323)
        Me.lblUPCUnitOfMeasure.Name = "lblUPCUnitOfMeasure"
        Me.extBase.SetNeverResize(Me.lblUPCUnitOfMeasure, False)
        Me.extBase.SetRequired(Me.lblUPCUnitOfMeasure, False)
        Me.lblUPCUnitOfMeasure.Size = New System.Drawing.Size(124, 13)
        Me.lblUPCUnitOfMeasure.TabIndex = 11
        Me.lblUPCUnitOfMeasure.Text = "Unit Of Measure"
        Me.lblUPCUnitOfMeasure.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblUPCUnitOfMeasure.UseMnemonic = False
        '
        'lblPackageSize
        '
        Me.lblPackageSize.Location = New System.Drawing.Point(46, 412)
        Me.lblPackageSize.Name = "lblPackageSize"
        Me.extBase.SetNeverResize(Me.lblPackageSize, False)
        Me.extBase.SetRequired(Me.lblPackageSize, False)
        Me.lblPackageSize.Size = New System.Drawing.Size(94, 13)
        Me.lblPackageSize.TabIndex = 18
        Me.lblPackageSize.Text = "Package Size"
        Me.lblPackageSize.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblPackageSize.UseMnemonic = False
        '
        'txtBenefitQuantity
        '
        Me.extBase.SetCanBeNegative(Me.txtBenefitQuantity, False)
        Me.txtBenefitQuantity.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsDetailProduct, "BenefitQty", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "N2"))
        Me.extBase.SetIntegerLength(Me.txtBenefitQuantity, CType(3, Byte))
        Me.txtBenefitQuantity.Location = New System.Drawing.Point(146, 441)
        Me.txtBenefitQuantity.MaxLength = 6
        Me.txtBenefitQuantity.Name = "txtBenefitQuantity"
        Me.txtBenefitQuantity.Size = New System.Drawing.Size(51, 20)
        Me.txtBenefitQuantity.TabIndex = 21
        Me.extBase.SetValueType(Me.txtBenefitQuantity, TALMEBEX.Infrastructure.Control.AcceptedType.Currency)
        '
        'txtPackageSize
        '
        Me.extBase.SetCanBeNegative(Me.txtPackageSize, False)
        Me.txtPackageSize.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsDetailProduct, "PackageSize", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "N2"))
        Me.extBase.SetIntegerLength(Me.txtPackageSize, CType(3, Byte))
        Me.txtPackageSize.Location = New System.Drawing.Point(146, 410)
        Me.txtPackageSize.MaxLength = 6
        Me.txtPackageSize.Name = "txtPackageSize"
        Me.txtPackageSize.Size = New System.Drawing.Size(83, 20)
        Me.txtPackageSize.TabIndex = 19
        Me.extBase.SetValueType(Me.txtPackageSize, TALMEBEX.Infrastructure.Control.AcceptedType.Currency)
        '
        'lblBenefitQuantity
        '
        Me.lblBenefitQuantity.Location = New System.Drawing.Point(39, 444)
        Me.lblBenefitQuantity.Name = "lblBenefitQuantity"
        Me.extBase.SetNeverResize(Me.lblBenefitQuantity, False)
        Me.extBase.SetRequired(Me.lblBenefitQuantity, False)
        Me.lblBenefitQuantity.Size = New System.Drawing.Size(101, 13)
        Me.lblBenefitQuantity.TabIndex = 20
        Me.lblBenefitQuantity.Text = "Benefit Quantity"
        Me.lblBenefitQuantity.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblBenefitQuantity.UseMnemonic = False
        '
        'txtBenefitDescription
        '
        Me.extBase.SetCanBeNegative(Me.txtBenefitDescription, False)
        Me.txtBenefitDescription.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsDetailProduct, "BenefitDescription", True))
        Me.extBase.SetIntegerLength(Me.txtBenefitDescription, CType(0, Byte))
        Me.txtBenefitDescription.Location = New System.Drawing.Point(146, 350)
        Me.txtBenefitDescription.MaxLength = 50
        Me.txtBenefitDescription.Name = "txtBenefitDescription"
        Me.txtBenefitDescription.Size = New System.Drawing.Size(247, 20)
        Me.txtBenefitDescription.TabIndex = 14
        Me.extBase.SetValueType(Me.txtBenefitDescription, TALMEBEX.Infrastructure.Control.AcceptedType.None)
        '
        'lblBenefitDescription
        '
        Me.lblBenefitDescription.Location = New System.Drawing.Point(24, 353)
        Me.lblBenefitDescription.Name = "lblBenefitDescription"
        Me.extBase.SetNeverResize(Me.lblBenefitDescription, False)
        Me.extBase.SetRequired(Me.lblBenefitDescription, False)
        Me.lblBenefitDescription.Size = New System.Drawing.Size(116, 13)
        Me.lblBenefitDescription.TabIndex = 13
        Me.lblBenefitDescription.Text = "Benefit Description"
        Me.lblBenefitDescription.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblBenefitDescription.UseMnemonic = False
        '
        'lblUPCAValue
        '
        Me.lblUPCAValue.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsDetailProduct, "UPCALabelValue", True))
        Me.lblUPCAValue.Location = New System.Drawing.Point(286, 263)
        Me.lblUPCAValue.Name = "lblUPCAValue"
        Me.extBase.SetNeverResize(Me.lblUPCAValue, False)
        Me.extBase.SetRequired(Me.lblUPCAValue, False)
        Me.lblUPCAValue.Size = New System.Drawing.Size(103, 13)
        Me.lblUPCAValue.TabIndex = 402
        Me.lblUPCAValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblUPCAValue.UseMnemonic = False
        '
        'lblUnitOfMeasure
        '
        Me.lblUnitOfMeasure.AutoSize = True
        Me.lblUnitOfMeasure.Location = New System.Drawing.Point(269, 325)
        Me.lblUnitOfMeasure.Name = "lblUnitOfMeasure"
        Me.extBase.SetNeverResize(Me.lblUnitOfMeasure, False)
        Me.extBase.SetRequired(Me.lblUnitOfMeasure, False)
        Me.lblUnitOfMeasure.Size = New System.Drawing.Size(0, 13)
        Me.lblUnitOfMeasure.TabIndex = 463
        Me.lblUnitOfMeasure.UseMnemonic = False
        '
        'lblAPLType
        '
        Me.lblAPLType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAPLType.Location = New System.Drawing.Point(481, 412)
        Me.lblAPLType.Name = "lblAPLType"
        Me.extBase.SetNeverResize(Me.lblAPLType, False)
        Me.extBase.SetRequired(Me.lblAPLType, False)
        Me.lblAPLType.Size = New System.Drawing.Size(79, 13)
        Me.lblAPLType.TabIndex = 464
        Me.lblAPLType.Text = "APL Type"
        Me.lblAPLType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblAPLType.UseMnemonic = False
        '
        'bngSecondary
        '
        Me.bngSecondary.AddNewItem = Nothing
        Me.bngSecondary.AutoSize = False
        Me.bngSecondary.BindingSource = Me.bsProduct
        Me.bngSecondary.CountItem = Me.SubcategoryNavigatorCountItem
        Me.bngSecondary.DeleteItem = Nothing
        Me.bngSecondary.Dock = System.Windows.Forms.DockStyle.None
        Me.bngSecondary.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.bngSecondary.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblNavigatorLeft, Me.cboSubcategoryNavigator, Me.SubcategoryNavigatorMovePreviousItem, Me.SubcategoryNavigatorSeparator, Me.SubcategoryNavigatorPositionItem, Me.SubcategoryNavigatorCountItem, Me.SubcategoryNavigatorSeparator1, Me.SubcategoryNavigatorMoveNextItem, Me.ToolStripSeparator1})
        Me.bngSecondary.Location = New System.Drawing.Point(0, 27)
        Me.bngSecondary.MinimumSize = New System.Drawing.Size(800, 1)
        Me.bngSecondary.MoveFirstItem = Nothing
        Me.bngSecondary.MoveLastItem = Nothing
        Me.bngSecondary.MoveNextItem = Me.SubcategoryNavigatorMoveNextItem
        Me.bngSecondary.MovePreviousItem = Me.SubcategoryNavigatorMovePreviousItem
        Me.bngSecondary.Name = "bngSecondary"
        Me.bngSecondary.PositionItem = Me.SubcategoryNavigatorPositionItem
        Me.bngSecondary.Size = New System.Drawing.Size(800, 27)
        Me.bngSecondary.TabIndex = 3
        Me.bngSecondary.Text = "BindingNavigator1"
        '
        'SubcategoryNavigatorCountItem
        '
        Me.SubcategoryNavigatorCountItem.Name = "SubcategoryNavigatorCountItem"
        Me.SubcategoryNavigatorCountItem.Size = New System.Drawing.Size(35, 24)
        Me.SubcategoryNavigatorCountItem.Text = "of {0}"
        Me.SubcategoryNavigatorCountItem.ToolTipText = "Total number of items"
        '
        'lblNavigatorLeft
        '
        Me.lblNavigatorLeft.AutoSize = False
        Me.lblNavigatorLeft.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblNavigatorLeft.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblNavigatorLeft.Name = "lblNavigatorLeft"
        Me.lblNavigatorLeft.Size = New System.Drawing.Size(160, 22)
        Me.lblNavigatorLeft.Text = "Subcategory"
        Me.lblNavigatorLeft.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboSubcategoryNavigator
        '
        Me.cboSubcategoryNavigator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSubcategoryNavigator.Name = "cboSubcategoryNavigator"
        Me.cboSubcategoryNavigator.Size = New System.Drawing.Size(180, 27)
        '
        'SubcategoryNavigatorMovePreviousItem
        '
        Me.SubcategoryNavigatorMovePreviousItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SubcategoryNavigatorMovePreviousItem.Image = CType(resources.GetObject("SubcategoryNavigatorMovePreviousItem.Image"), System.Drawing.Image)
        Me.SubcategoryNavigatorMovePreviousItem.Name = "SubcategoryNavigatorMovePreviousItem"
        Me.SubcategoryNavigatorMovePreviousItem.RightToLeftAutoMirrorImage = True
        Me.SubcategoryNavigatorMovePreviousItem.Size = New System.Drawing.Size(23, 24)
        Me.SubcategoryNavigatorMovePreviousItem.Text = "Move previous"
        '
        'SubcategoryNavigatorSeparator
        '
        Me.SubcategoryNavigatorSeparator.Name = "SubcategoryNavigatorSeparator"
        Me.SubcategoryNavigatorSeparator.Size = New System.Drawing.Size(6, 27)
        '
        'SubcategoryNavigatorPositionItem
        '
        Me.SubcategoryNavigatorPositionItem.AccessibleName = "Position"
        Me.SubcategoryNavigatorPositionItem.AutoSize = False
        Me.SubcategoryNavigatorPositionItem.Name = "SubcategoryNavigatorPositionItem"
        Me.SubcategoryNavigatorPositionItem.Size = New System.Drawing.Size(25, 21)
        Me.SubcategoryNavigatorPositionItem.Text = "0"
        Me.SubcategoryNavigatorPositionItem.ToolTipText = "Current position"
        '
        'SubcategoryNavigatorSeparator1
        '
        Me.SubcategoryNavigatorSeparator1.Name = "SubcategoryNavigatorSeparator1"
        Me.SubcategoryNavigatorSeparator1.Size = New System.Drawing.Size(6, 27)
        '
        'SubcategoryNavigatorMoveNextItem
        '
        Me.SubcategoryNavigatorMoveNextItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SubcategoryNavigatorMoveNextItem.Image = CType(resources.GetObject("SubcategoryNavigatorMoveNextItem.Image"), System.Drawing.Image)
        Me.SubcategoryNavigatorMoveNextItem.Name = "SubcategoryNavigatorMoveNextItem"
        Me.SubcategoryNavigatorMoveNextItem.RightToLeftAutoMirrorImage = True
        Me.SubcategoryNavigatorMoveNextItem.Size = New System.Drawing.Size(23, 24)
        Me.SubcategoryNavigatorMoveNextItem.Text = "Move next"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 27)
        '
        'bngTertiary
        '
        Me.bngTertiary.AddNewItem = Nothing
        Me.bngTertiary.AutoSize = False
        Me.bngTertiary.BindingSource = Me.bsProductContainer
        Me.bngTertiary.CountItem = Me.ContainerNavigatorCountItem
        Me.bngTertiary.DeleteItem = Nothing
        Me.bngTertiary.Dock = System.Windows.Forms.DockStyle.None
        Me.bngTertiary.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.bngTertiary.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblContainerNavigatorLeft, Me.cboContainerNavigator, Me.ContainerNavigatorMovePrevItem, Me.ContainerToolStripSeparator2, Me.ContainerNavigatorPositionItem, Me.ContainerNavigatorCountItem, Me.ContainerToolStripSeparator3, Me.ContainerNavigatorMoveNextItem, Me.ContainerToolStripSeparator4})
        Me.bngTertiary.Location = New System.Drawing.Point(0, 54)
        Me.bngTertiary.MinimumSize = New System.Drawing.Size(800, 1)
        Me.bngTertiary.MoveFirstItem = Nothing
        Me.bngTertiary.MoveLastItem = Nothing
        Me.bngTertiary.MoveNextItem = Me.ContainerNavigatorMoveNextItem
        Me.bngTertiary.MovePreviousItem = Me.ContainerNavigatorMovePrevItem
        Me.bngTertiary.Name = "bngTertiary"
        Me.bngTertiary.PositionItem = Me.ContainerNavigatorPositionItem
        Me.bngTertiary.Size = New System.Drawing.Size(800, 25)
        Me.bngTertiary.TabIndex = 4
        Me.bngTertiary.Text = "BindingNavigator1"
        '
        'ContainerNavigatorCountItem
        '
        Me.ContainerNavigatorCountItem.Name = "ContainerNavigatorCountItem"
        Me.ContainerNavigatorCountItem.Size = New System.Drawing.Size(35, 22)
        Me.ContainerNavigatorCountItem.Text = "of {0}"
        Me.ContainerNavigatorCountItem.ToolTipText = "Total number of items"
        '
        'lblContainerNavigatorLeft
        '
        Me.lblContainerNavigatorLeft.AutoSize = False
        Me.lblContainerNavigatorLeft.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblContainerNavigatorLeft.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblContainerNavigatorLeft.Name = "lblContainerNavigatorLeft"
        Me.lblContainerNavigatorLeft.Size = New System.Drawing.Size(160, 22)
        Me.lblContainerNavigatorLeft.Text = "Container"
        Me.lblContainerNavigatorLeft.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboContainerNavigator
        '
        Me.cboContainerNavigator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboContainerNavigator.Name = "cboContainerNavigator"
        Me.cboContainerNavigator.Size = New System.Drawing.Size(180, 25)
        '
        'ContainerNavigatorMovePrevItem
        '
        Me.ContainerNavigatorMovePrevItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ContainerNavigatorMovePrevItem.Image = CType(resources.GetObject("ContainerNavigatorMovePrevItem.Image"), System.Drawing.Image)
        Me.ContainerNavigatorMovePrevItem.Name = "ContainerNavigatorMovePrevItem"
        Me.ContainerNavigatorMovePrevItem.RightToLeftAutoMirrorImage = True
        Me.ContainerNavigatorMovePrevItem.Size = New System.Drawing.Size(23, 22)
        Me.ContainerNavigatorMovePrevItem.Text = "Move previous"
        '
        'ContainerToolStripSeparator2
        '
        Me.ContainerToolStripSeparator2.Name = "ContainerToolStripSeparator2"
        Me.ContainerToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ContainerNavigatorPositionItem
        '
        Me.ContainerNavigatorPositionItem.AccessibleName = "Position"
        Me.ContainerNavigatorPositionItem.AutoSize = False
        Me.ContainerNavigatorPositionItem.Name = "ContainerNavigatorPositionItem"
        Me.ContainerNavigatorPositionItem.Size = New System.Drawing.Size(25, 21)
        Me.ContainerNavigatorPositionItem.Text = "0"
        Me.ContainerNavigatorPositionItem.ToolTipText = "Current position"
        '
        'ContainerToolStripSeparator3
        '
        Me.ContainerToolStripSeparator3.Name = "ContainerToolStripSeparator3"
        Me.ContainerToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'ContainerNavigatorMoveNextItem
        '
        Me.ContainerNavigatorMoveNextItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ContainerNavigatorMoveNextItem.Image = CType(resources.GetObject("ContainerNavigatorMoveNextItem.Image"), System.Drawing.Image)
        Me.ContainerNavigatorMoveNextItem.Name = "ContainerNavigatorMoveNextItem"
        Me.ContainerNavigatorMoveNextItem.RightToLeftAutoMirrorImage = True
        Me.ContainerNavigatorMoveNextItem.Size = New System.Drawing.Size(23, 22)
        Me.ContainerNavigatorMoveNextItem.Text = "Move next"
        '
        'ContainerToolStripSeparator4
        '
        Me.ContainerToolStripSeparator4.Name = "ContainerToolStripSeparator4"
        Me.ContainerToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'chkGeneric
        '
        Me.chkGeneric.AutoSize = True
        Me.chkGeneric.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkGeneric.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.bsDetailProduct, "GenericIn", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, "False"))
        Me.chkGeneric.Location = New System.Drawing.Point(519, 349)
        Me.chkGeneric.Name = "chkGeneric"
        Me.chkGeneric.Size = New System.Drawing.Size(62, 17)
        Me.chkGeneric.TabIndex = 31
        Me.chkGeneric.Text = "Generic"
        Me.chkGeneric.UseVisualStyleBackColor = True
        '
        'chkExcludeFromAllAuthorized
        '
        Me.chkExcludeFromAllAuthorized.ActiveControl = False
        Me.chkExcludeFromAllAuthorized.AllowNull = True
        Me.chkExcludeFromAllAuthorized.AutoSize = True
        Me.chkExcludeFromAllAuthorized.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkExcludeFromAllAuthorized.ChildControl = Nothing
        Me.chkExcludeFromAllAuthorized.ControlName = Nothing
        Me.chkExcludeFromAllAuthorized.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.bsDetailProduct, "ExcludeIn", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, "False"))
        Me.chkExcludeFromAllAuthorized.DataBindings.Add(New System.Windows.Forms.Binding("Enabled", Me.bsDetailProduct, "ReverseFormulaIn", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, "False"))
        Me.chkExcludeFromAllAuthorized.IsReadOnly = False
        Me.chkExcludeFromAllAuthorized.Location = New System.Drawing.Point(424, 319)
        Me.chkExcludeFromAllAuthorized.Name = "chkExcludeFromAllAuthorized"
        Me.chkExcludeFromAllAuthorized.ReadOnly = False
        Me.chkExcludeFromAllAuthorized.Reverse = False
        Me.chkExcludeFromAllAuthorized.Size = New System.Drawing.Size(157, 17)
        Me.chkExcludeFromAllAuthorized.TabIndex = 30
        Me.chkExcludeFromAllAuthorized.Text = "Exclude from All Authorized"
        Me.chkExcludeFromAllAuthorized.UseVisualStyleBackColor = True
        '
        'cboManufacturer
        '
        Me.cboManufacturer.AllowNull = False
        Me.cboManufacturer.BackColor = System.Drawing.SystemColors.Window
        Me.cboManufacturer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboManufacturer.DropDownWidth = 225
        Me.cboManufacturer.FormattingEnabled = True
        Me.cboManufacturer.Location = New System.Drawing.Point(566, 229)
        Me.cboManufacturer.MyActiveList = Nothing
        Me.cboManufacturer.MyList = Nothing
        Me.cboManufacturer.Name = "cboManufacturer"
        Me.cboManufacturer.ReadOnly = False
        Me.cboManufacturer.Size = New System.Drawing.Size(207, 21)
        Me.cboManufacturer.TabIndex = 25
        Me.cboManufacturer.Type = TALMEBEX.Infrastructure.Control.AcceptedType.None
        '
        'grpView
        '
        Me.grpView.Controls.Add(Me.rdoByDescription)
        Me.grpView.Controls.Add(Me.rdoByUPCNumber)
        Me.grpView.Location = New System.Drawing.Point(86, 138)
        Me.grpView.Name = "grpView"
        Me.grpView.Size = New System.Drawing.Size(215, 50)
        Me.grpView.TabIndex = 0
        Me.grpView.TabStop = False
        Me.grpView.Text = "View"
        '
        'grpInclude
        '
        Me.grpInclude.Controls.Add(Me.rdoIncludeActiveOnly)
        Me.grpInclude.Controls.Add(Me.rdoIncludeAll)
        Me.grpInclude.Controls.Add(Me.rdoIncludeInactiveOnly)
        Me.grpInclude.Location = New System.Drawing.Point(326, 138)
        Me.grpInclude.Name = "grpInclude"
        Me.grpInclude.Size = New System.Drawing.Size(368, 50)
        Me.grpInclude.TabIndex = 1
        Me.grpInclude.TabStop = False
        Me.grpInclude.Text = "Include"
        '
        'dtmEffectiveDate
        '
        Me.dtmEffectiveDate.BindType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.BindTypes.Complex
        Me.dtmEffectiveDate.CalendarForeColor = System.Drawing.Color.Black
        Me.dtmEffectiveDate.CalendarMonthBackground = System.Drawing.Color.FloralWhite
        Me.dtmEffectiveDate.CanBeNull = False
        Me.dtmEffectiveDate.CustomFormat = "MM/dd/yyyy"
        Me.dtmEffectiveDate.DataBindings.Add(New System.Windows.Forms.Binding("DateOnly", Me.bsDetailProduct, "EffectiveDtDate", True))
        Me.dtmEffectiveDate.DateAsSaved = New System.DateTimeOffset(1, 1, 1, 0, 0, 0, 0, System.TimeSpan.Parse("00:00:00"))
        Me.dtmEffectiveDate.DateOnly = New Date(2012, 10, 3, 0, 0, 0, 0)
        Me.dtmEffectiveDate.DateType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.DateTypes.Date
        Me.dtmEffectiveDate.IncompleteDate = False
        Me.dtmEffectiveDate.Location = New System.Drawing.Point(566, 259)
        Me.dtmEffectiveDate.MaxDate = New Date(2079, 6, 6, 23, 59, 59, 0)
        Me.dtmEffectiveDate.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtmEffectiveDate.Name = "dtmEffectiveDate"
        Me.dtmEffectiveDate.NullableDateAsSaved = New System.DateTimeOffset(1, 1, 1, 0, 0, 0, 0, System.TimeSpan.Parse("00:00:00"))
        Me.dtmEffectiveDate.Offset = New System.DateTimeOffset(2012, 10, 3, 16, 4, 28, 0, System.TimeSpan.Parse("-04:00:00"))
        Me.dtmEffectiveDate.ReadOnly = False
        Me.dtmEffectiveDate.Size = New System.Drawing.Size(109, 20)
        Me.dtmEffectiveDate.SuppressValidation = False
        Me.dtmEffectiveDate.TabIndex = 27
        Me.dtmEffectiveDate.UseTime = False
        Me.dtmEffectiveDate.UseUTC = False
        Me.dtmEffectiveDate.UsingShortDate = False
        Me.dtmEffectiveDate.Value = New Date(2012, 10, 3, 16, 4, 28, 0)
        '
        'dtmEndDate
        '
        Me.dtmEndDate.BindType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.BindTypes.Complex
        Me.dtmEndDate.CalendarForeColor = System.Drawing.Color.Black
        Me.dtmEndDate.CalendarMonthBackground = System.Drawing.Color.FloralWhite
        Me.dtmEndDate.CanBeNull = False
        Me.dtmEndDate.CustomFormat = "MM/dd/yyyy"
        Me.dtmEndDate.DataBindings.Add(New System.Windows.Forms.Binding("DateOnly", Me.bsDetailProduct, "EndDtDate", True))
        Me.dtmEndDate.DateAsSaved = New System.DateTimeOffset(1, 1, 1, 0, 0, 0, 0, System.TimeSpan.Parse("00:00:00"))
        Me.dtmEndDate.DateOnly = New Date(2012, 10, 3, 0, 0, 0, 0)
        Me.dtmEndDate.DateType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.DateTypes.Date
        Me.dtmEndDate.IncompleteDate = False
        Me.dtmEndDate.Location = New System.Drawing.Point(566, 289)
        Me.dtmEndDate.MaxDate = New Date(2079, 6, 6, 23, 59, 59, 0)
        Me.dtmEndDate.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtmEndDate.Name = "dtmEndDate"
        Me.dtmEndDate.NullableDateAsSaved = New System.DateTimeOffset(1, 1, 1, 0, 0, 0, 0, System.TimeSpan.Parse("00:00:00"))
        Me.dtmEndDate.Offset = New System.DateTimeOffset(2012, 10, 3, 16, 4, 28, 0, System.TimeSpan.Parse("-04:00:00"))
        Me.dtmEndDate.ReadOnly = False
        Me.dtmEndDate.Size = New System.Drawing.Size(109, 20)
        Me.dtmEndDate.SuppressValidation = False
        Me.dtmEndDate.TabIndex = 29
        Me.dtmEndDate.UseTime = False
        Me.dtmEndDate.UseUTC = False
        Me.dtmEndDate.UsingShortDate = False
        Me.dtmEndDate.Value = New Date(2012, 10, 3, 16, 4, 28, 0)
        '
        'bsFoodCategory
        '
        Me.bsFoodCategory.AllowNew = False
        Me.bsFoodCategory.DataMember = "cFoodCategoryList"
        Me.bsFoodCategory.DataSource = GetType(TALMEBEX.FoodManagement.Food.Interface.BusinessEntities.cFoodDatasetEntity)
        '
        'hlpHelp
        '
        Me.hlpHelp.HelpNamespace = "TALMEBEX_Help.chm"
        '
        'cboInfoManufacturer
        '
        Me.cboInfoManufacturer.AllowNull = False
        Me.cboInfoManufacturer.BackColor = System.Drawing.SystemColors.Window
        Me.cboInfoManufacturer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInfoManufacturer.DropDownWidth = 225
        Me.cboInfoManufacturer.FormattingEnabled = True
        Me.cboInfoManufacturer.Location = New System.Drawing.Point(566, 199)
        Me.cboInfoManufacturer.MyActiveList = Nothing
        Me.cboInfoManufacturer.MyList = Nothing
        Me.cboInfoManufacturer.Name = "cboInfoManufacturer"
        Me.cboInfoManufacturer.ReadOnly = False
        Me.cboInfoManufacturer.Size = New System.Drawing.Size(207, 21)
        Me.cboInfoManufacturer.TabIndex = 23
        Me.cboInfoManufacturer.Type = TALMEBEX.Infrastructure.Control.AcceptedType.None
        '
        'cboUPCFormat
        '
        Me.cboUPCFormat.AllowNull = False
        Me.cboUPCFormat.BackColor = System.Drawing.SystemColors.Window
        Me.cboUPCFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUPCFormat.DropDownWidth = 225
        Me.cboUPCFormat.FormattingEnabled = True
        Me.cboUPCFormat.Items.AddRange(New Object() {"PLU", "UPC-E", "UPC-A", "EAN-8", "EAN-13", "EAN-14"})
        Me.cboUPCFormat.Location = New System.Drawing.Point(146, 230)
        Me.cboUPCFormat.MyActiveList = Nothing
        Me.cboUPCFormat.MyList = Nothing
        Me.cboUPCFormat.Name = "cboUPCFormat"
        Me.cboUPCFormat.ReadOnly = False
        Me.cboUPCFormat.Size = New System.Drawing.Size(113, 21)
        Me.cboUPCFormat.TabIndex = 5
        Me.cboUPCFormat.Type = TALMEBEX.Infrastructure.Control.AcceptedType.None
        '
        'cboUPCUnitOfMeasure
        '
        Me.cboUPCUnitOfMeasure.AllowNull = False
        Me.cboUPCUnitOfMeasure.BackColor = System.Drawing.SystemColors.Window
        Me.cboUPCUnitOfMeasure.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUPCUnitOfMeasure.FormattingEnabled = True
        Me.cboUPCUnitOfMeasure.Location = New System.Drawing.Point(146, 320)
        Me.cboUPCUnitOfMeasure.MyActiveList = Nothing
        Me.cboUPCUnitOfMeasure.MyList = Nothing
        Me.cboUPCUnitOfMeasure.Name = "cboUPCUnitOfMeasure"
        Me.cboUPCUnitOfMeasure.ReadOnly = False
        Me.cboUPCUnitOfMeasure.Size = New System.Drawing.Size(120, 21)
        Me.cboUPCUnitOfMeasure.TabIndex = 12
        Me.cboUPCUnitOfMeasure.Type = TALMEBEX.Infrastructure.Control.AcceptedType.None
        '
        'chkHideVendorPrice
        '
        Me.chkHideVendorPrice.AutoSize = True
        Me.chkHideVendorPrice.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkHideVendorPrice.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.bsDetailProduct, "HidePricesfromVendorIn", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, "False"))
        Me.chkHideVendorPrice.Location = New System.Drawing.Point(439, 379)
        Me.chkHideVendorPrice.Name = "chkHideVendorPrice"
        Me.chkHideVendorPrice.Size = New System.Drawing.Size(142, 17)
        Me.chkHideVendorPrice.TabIndex = 32
        Me.chkHideVendorPrice.Text = "Hide Prices From Vendor"
        Me.chkHideVendorPrice.UseVisualStyleBackColor = True
        '
        'cblAPLType
        '
        Me.cblAPLType.CheckedMember = Nothing
        Me.cblAPLType.DataBindings.Add(New System.Windows.Forms.Binding("SelectedValue", Me.bsDetailProductAPLType, "APLTypeCd", True))
        Me.cblAPLType.DisplayMember = Nothing
        Me.cblAPLType.DisplayMemberOnSelected = Nothing
        Me.cblAPLType.FormattingEnabled = True
        Me.cblAPLType.Location = New System.Drawing.Point(566, 400)
        Me.cblAPLType.Name = "cblAPLType"
        Me.cblAPLType.ReadOnly = False
        Me.cblAPLType.Size = New System.Drawing.Size(222, 67)
        Me.cblAPLType.TabIndex = 33
        Me.cblAPLType.ValueMember = Nothing
        Me.cblAPLType.ValueMemberOnSelected = Nothing
        '
        'bsDetailProductAPLType
        '
        Me.bsDetailProductAPLType.DataMember = "cDetailProductAPLTypeList"
        Me.bsDetailProductAPLType.DataSource = Me.bsDetailProduct
        '
        'UPCDetailProductsView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.cblAPLType)
        Me.Controls.Add(Me.lblAPLType)
        Me.Controls.Add(Me.lblUnitOfMeasure)
        Me.Controls.Add(Me.lblUPCAValue)
        Me.Controls.Add(Me.chkHideVendorPrice)
        Me.Controls.Add(Me.txtBenefitDescription)
        Me.Controls.Add(Me.lblBenefitDescription)
        Me.Controls.Add(Me.llblCheckDigitTool)
        Me.Controls.Add(Me.lblUPCFormat)
        Me.Controls.Add(Me.cboUPCFormat)
        Me.Controls.Add(Me.lblStoredUPC)
        Me.Controls.Add(Me.txtStoredUPC)
        Me.Controls.Add(Me.lblUPCNumber)
        Me.Controls.Add(Me.txtUPCNumber)
        Me.Controls.Add(Me.lblUPCUnitOfMeasure)
        Me.Controls.Add(Me.cboUPCUnitOfMeasure)
        Me.Controls.Add(Me.lblPackageSize)
        Me.Controls.Add(Me.txtBenefitQuantity)
        Me.Controls.Add(Me.txtPackageSize)
        Me.Controls.Add(Me.lblBenefitQuantity)
        Me.Controls.Add(Me.llblInfoManufacturer)
        Me.Controls.Add(Me.cboInfoManufacturer)
        Me.Controls.Add(Me.dtmEndDate)
        Me.Controls.Add(Me.dtmEffectiveDate)
        Me.Controls.Add(Me.llblManufacturer)
        Me.Controls.Add(Me.chkGeneric)
        Me.Controls.Add(Me.chkExcludeFromAllAuthorized)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.txtUnits)
        Me.Controls.Add(Me.cboManufacturer)
        Me.Controls.Add(Me.lblUnits)
        Me.Controls.Add(Me.lblEffectiveDate)
        Me.Controls.Add(Me.lblEndDate)
        Me.Controls.Add(Me.lblUnitTypeValue)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.grpView)
        Me.Controls.Add(Me.grpInclude)
        Me.HeaderText = "Details"
        Me.hlpHelp.SetHelpKeyword(Me, "/Food_Management_Panels/UPC_PLU_Detail_Products_Details_Panel.htm")
        Me.hlpHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Name = "UPCDetailProductsView"
        Me.hlpHelp.SetShowHelp(Me, True)
        Me.Text = ""
        Me.ViewName = "UPC Detail Products Details"
        Me.Controls.SetChildIndex(Me.pnlHeader, 0)
        Me.Controls.SetChildIndex(Me.lblmodifiedDate, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedUser, 0)
        Me.Controls.SetChildIndex(Me.txtFocus, 0)
        Me.Controls.SetChildIndex(Me.baseNavigatorUserControl, 0)
        Me.Controls.SetChildIndex(Me.grpInclude, 0)
        Me.Controls.SetChildIndex(Me.grpView, 0)
        Me.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.Controls.SetChildIndex(Me.lblUnitTypeValue, 0)
        Me.Controls.SetChildIndex(Me.lblEndDate, 0)
        Me.Controls.SetChildIndex(Me.lblEffectiveDate, 0)
        Me.Controls.SetChildIndex(Me.lblUnits, 0)
        Me.Controls.SetChildIndex(Me.cboManufacturer, 0)
        Me.Controls.SetChildIndex(Me.txtUnits, 0)
        Me.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.Controls.SetChildIndex(Me.chkExcludeFromAllAuthorized, 0)
        Me.Controls.SetChildIndex(Me.chkGeneric, 0)
        Me.Controls.SetChildIndex(Me.llblManufacturer, 0)
        Me.Controls.SetChildIndex(Me.dtmEffectiveDate, 0)
        Me.Controls.SetChildIndex(Me.dtmEndDate, 0)
        Me.Controls.SetChildIndex(Me.cboInfoManufacturer, 0)
        Me.Controls.SetChildIndex(Me.llblInfoManufacturer, 0)
        Me.Controls.SetChildIndex(Me.lblBenefitQuantity, 0)
        Me.Controls.SetChildIndex(Me.txtPackageSize, 0)
        Me.Controls.SetChildIndex(Me.txtBenefitQuantity, 0)
        Me.Controls.SetChildIndex(Me.lblPackageSize, 0)
        Me.Controls.SetChildIndex(Me.cboUPCUnitOfMeasure, 0)
        Me.Controls.SetChildIndex(Me.lblUPCUnitOfMeasure, 0)
        Me.Controls.SetChildIndex(Me.txtUPCNumber, 0)
        Me.Controls.SetChildIndex(Me.lblUPCNumber, 0)
        Me.Controls.SetChildIndex(Me.txtStoredUPC, 0)
        Me.Controls.SetChildIndex(Me.lblStoredUPC, 0)
        Me.Controls.SetChildIndex(Me.cboUPCFormat, 0)
        Me.Controls.SetChildIndex(Me.lblUPCFormat, 0)
        Me.Controls.SetChildIndex(Me.llblCheckDigitTool, 0)
        Me.Controls.SetChildIndex(Me.lblBenefitDescription, 0)
        Me.Controls.SetChildIndex(Me.txtBenefitDescription, 0)
        Me.Controls.SetChildIndex(Me.chkHideVendorPrice, 0)
        Me.Controls.SetChildIndex(Me.lblUPCAValue, 0)
        Me.Controls.SetChildIndex(Me.lblUnitOfMeasure, 0)
        Me.Controls.SetChildIndex(Me.lblAPLType, 0)
        Me.Controls.SetChildIndex(Me.cblAPLType, 0)
        Me.pnlHeader.ResumeLayout(False)
        CType(Me.bsDetailProduct, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsProductContainer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsProduct, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bngSecondary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.bngSecondary.ResumeLayout(False)
        Me.bngSecondary.PerformLayout()
        CType(Me.bngTertiary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.bngTertiary.ResumeLayout(False)
        Me.bngTertiary.PerformLayout()
        Me.grpView.ResumeLayout(False)
        Me.grpView.PerformLayout()
        Me.grpInclude.ResumeLayout(False)
        Me.grpInclude.PerformLayout()
        CType(Me.bsFoodCategory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsDetailProductAPLType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents extBase As Infrastructure.Control.WICExtender
    Protected WithEvents bngSecondary As System.Windows.Forms.BindingNavigator
    Protected WithEvents SubcategoryNavigatorCountItem As System.Windows.Forms.ToolStripLabel
    Public WithEvents lblNavigatorLeft As System.Windows.Forms.ToolStripLabel
    Public WithEvents cboSubcategoryNavigator As System.Windows.Forms.ToolStripComboBox
    Protected WithEvents SubcategoryNavigatorMovePreviousItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents SubcategoryNavigatorSeparator As System.Windows.Forms.ToolStripSeparator
    Protected WithEvents SubcategoryNavigatorPositionItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents SubcategoryNavigatorSeparator1 As System.Windows.Forms.ToolStripSeparator
    Protected WithEvents SubcategoryNavigatorMoveNextItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents bsFoodCategory As System.Windows.Forms.BindingSource
    Friend WithEvents bsProductContainer As System.Windows.Forms.BindingSource
    Friend WithEvents bsProduct As System.Windows.Forms.BindingSource
    Protected WithEvents bngTertiary As System.Windows.Forms.BindingNavigator
    Protected WithEvents ContainerNavigatorCountItem As System.Windows.Forms.ToolStripLabel
    Public WithEvents lblContainerNavigatorLeft As System.Windows.Forms.ToolStripLabel
    Public WithEvents cboContainerNavigator As System.Windows.Forms.ToolStripComboBox
    Protected WithEvents ContainerNavigatorMovePrevItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents ContainerToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Protected WithEvents ContainerNavigatorPositionItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ContainerToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Protected WithEvents ContainerNavigatorMoveNextItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents ContainerToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents llblManufacturer As System.Windows.Forms.LinkLabel
    Friend WithEvents chkGeneric As System.Windows.Forms.CheckBox
    Friend WithEvents chkExcludeFromAllAuthorized As Infrastructure.Control.ToggleCheckBox
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents txtUnits As System.Windows.Forms.TextBox
    Friend WithEvents cboManufacturer As Infrastructure.Control.WICComboBox
    Friend WithEvents lblUnits As System.Windows.Forms.Label
    Friend WithEvents lblEffectiveDate As System.Windows.Forms.Label
    Friend WithEvents lblEndDate As System.Windows.Forms.Label
    Friend WithEvents lblUnitTypeValue As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents grpView As System.Windows.Forms.GroupBox
    Friend WithEvents rdoByDescription As System.Windows.Forms.RadioButton
    Friend WithEvents rdoByUPCNumber As System.Windows.Forms.RadioButton
    Friend WithEvents grpInclude As System.Windows.Forms.GroupBox
    Friend WithEvents rdoIncludeActiveOnly As System.Windows.Forms.RadioButton
    Friend WithEvents rdoIncludeAll As System.Windows.Forms.RadioButton
    Friend WithEvents rdoIncludeInactiveOnly As System.Windows.Forms.RadioButton
    Friend WithEvents dtmEffectiveDate As Infrastructure.Control.WICDateTimePicker
    Friend WithEvents dtmEndDate As Infrastructure.Control.WICDateTimePicker
    Friend WithEvents bsDetailProduct As System.Windows.Forms.BindingSource
    Friend WithEvents hlpHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents llblInfoManufacturer As System.Windows.Forms.LinkLabel
    Friend WithEvents cboInfoManufacturer As Infrastructure.Control.WICComboBox
    Friend WithEvents llblCheckDigitTool As System.Windows.Forms.LinkLabel
    Friend WithEvents lblUPCFormat As System.Windows.Forms.Label
    Friend WithEvents cboUPCFormat As Infrastructure.Control.WICComboBox
    Friend WithEvents lblStoredUPC As System.Windows.Forms.Label
    Friend WithEvents txtStoredUPC As System.Windows.Forms.TextBox
    Friend WithEvents lblUPCNumber As System.Windows.Forms.Label
    Friend WithEvents txtUPCNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblUPCUnitOfMeasure As System.Windows.Forms.Label
    Friend WithEvents cboUPCUnitOfMeasure As Infrastructure.Control.WICComboBox
    Friend WithEvents lblPackageSize As System.Windows.Forms.Label
    Friend WithEvents txtBenefitQuantity As System.Windows.Forms.TextBox
    Friend WithEvents txtPackageSize As System.Windows.Forms.TextBox
    Friend WithEvents lblBenefitQuantity As System.Windows.Forms.Label
    Friend WithEvents txtBenefitDescription As System.Windows.Forms.TextBox
    Friend WithEvents lblBenefitDescription As System.Windows.Forms.Label
    Friend WithEvents chkHideVendorPrice As System.Windows.Forms.CheckBox
    Friend WithEvents lblUPCAValue As System.Windows.Forms.Label
    Friend WithEvents lblUnitOfMeasure As System.Windows.Forms.Label
    Friend WithEvents lblAPLType As System.Windows.Forms.Label
    Friend WithEvents cblAPLType As Infrastructure.Control.WICCheckedListBox
    Friend WithEvents bsDetailProductAPLType As System.Windows.Forms.BindingSource

End Class
End Namespace
