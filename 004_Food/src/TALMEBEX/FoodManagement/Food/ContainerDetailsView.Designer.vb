Namespace TALMEBEX.FoodManagement.Food
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ContainerDetailsView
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ContainerDetailsView))
        Me.bngSecondary = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.bsProduct = New System.Windows.Forms.BindingSource(Me.components)
        Me.BindingNavigatorCountItem = New System.Windows.Forms.ToolStripLabel
        Me.lblNavigatorLeft = New System.Windows.Forms.ToolStripLabel
        Me.cboSubcategoryNavigator = New System.Windows.Forms.ToolStripComboBox
        Me.BindingNavigatorMovePreviousItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.BindingNavigatorPositionItem = New System.Windows.Forms.ToolStripTextBox
        Me.BindingNavigatorSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.BindingNavigatorMoveNextItem = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.extBase = New TALMEBEX.Infrastructure.Control.WICExtender(Me.components)
        Me.lblMinimumOverride = New System.Windows.Forms.Label
        Me.lblMaximumOverride = New System.Windows.Forms.Label
        Me.txtMinimumOverride = New System.Windows.Forms.TextBox
        Me.bsProductContainer = New System.Windows.Forms.BindingSource(Me.components)
        Me.txtMaximumOverride = New System.Windows.Forms.TextBox
        Me.txtUnitsPerContainer = New System.Windows.Forms.TextBox
        Me.txtFluidOunces = New System.Windows.Forms.TextBox
        Me.txtEquivalentQuantity = New System.Windows.Forms.TextBox
        Me.txtContainerDescription = New System.Windows.Forms.TextBox
        Me.lblRulesUOMValue = New System.Windows.Forms.Label
        Me.lblFluidOunces = New System.Windows.Forms.Label
        Me.lblContainerDescription = New System.Windows.Forms.Label
        Me.lblUnitOfMeasure = New System.Windows.Forms.Label
        Me.lblUnitsPerContainer = New System.Windows.Forms.Label
        Me.lblEquivalentQuantity = New System.Windows.Forms.Label
        Me.lblOptionalFoodContainer = New System.Windows.Forms.Label
        Me.txtProrate2Pct = New System.Windows.Forms.TextBox
        Me.lblProrate2Pct = New System.Windows.Forms.Label
        Me.txtProrate1Pct = New System.Windows.Forms.TextBox
        Me.lblProrate1Pct = New System.Windows.Forms.Label
        Me.lblEndDate = New System.Windows.Forms.Label
        Me.lblEffectiveDate = New System.Windows.Forms.Label
        Me.grpPriceSurveyOverrides = New System.Windows.Forms.GroupBox
        Me.btnCalculateSizePreparedSize = New System.Windows.Forms.Button
        Me.btnCalcSizeUnitsPerContainer = New System.Windows.Forms.Button
        Me.cboUnitOfMeasure = New TALMEBEX.Infrastructure.Control.WICComboBox
        Me.cboOptionalFood = New TALMEBEX.Infrastructure.Control.WICComboBox
        Me.chkDirectShipCandidate = New System.Windows.Forms.CheckBox
        Me.hlpHelp = New System.Windows.Forms.HelpProvider
        Me.chkAllowCombineAverage = New System.Windows.Forms.CheckBox
        Me.grpProration = New System.Windows.Forms.GroupBox
        Me.chkProrateToZero = New System.Windows.Forms.CheckBox
        Me.bsFoodCategory = New System.Windows.Forms.BindingSource(Me.components)
        Me.dtmEndDate = New TALMEBEX.Infrastructure.Control.WICDateTimePicker
        Me.dtmEffectiveDate = New TALMEBEX.Infrastructure.Control.WICDateTimePicker
        Me.pnlHeader.SuspendLayout()
        CType(Me.bngSecondary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.bngSecondary.SuspendLayout()
        CType(Me.bsProduct, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsProductContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPriceSurveyOverrides.SuspendLayout()
        Me.grpProration.SuspendLayout()
        CType(Me.bsFoodCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'baseNavigatorUserControl
        '
        Me.baseNavigatorUserControl.BindingSource = Me.bsProductContainer
        Me.baseNavigatorUserControl.Dock = System.Windows.Forms.DockStyle.None
        Me.baseNavigatorUserControl.Location = New System.Drawing.Point(0, 78)
        Me.baseNavigatorUserControl.NavigatorAddIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorAddIsUsed = True
        Me.baseNavigatorUserControl.NavigatorDeleteIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorDeleteIsUsed = True
        Me.baseNavigatorUserControl.NavigatorEditIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorEditIsUsed = True
        Me.baseNavigatorUserControl.NavigatorLabelText = "Container"
        Me.baseNavigatorUserControl.TabIndex = 0
        '
        'bngPrimary
        '
        Me.bngPrimary.BindingSource = Me.bsFoodCategory
        Me.bngPrimary.CausesValidation = False
        Me.bngPrimary.Dock = System.Windows.Forms.DockStyle.Top
        Me.bngPrimary.NavigatorLabelText = "Category"
        '
        'pnlHeader
        '
        Me.pnlHeader.Controls.Add(Me.bngSecondary)
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.MinimumSize = New System.Drawing.Size(800, 77)
        Me.pnlHeader.Size = New System.Drawing.Size(800, 77)
        Me.pnlHeader.Controls.SetChildIndex(Me.bngPrimary, 0)
        Me.pnlHeader.Controls.SetChildIndex(Me.bngSecondary, 0)
        '
        'lblmodifiedDate
        '
        Me.lblmodifiedDate.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsProductContainer, "LocalModifiedDate", True))
        Me.lblmodifiedDate.Location = New System.Drawing.Point(690, 500)
        Me.extBase.SetNeverResize(Me.lblmodifiedDate, False)
        Me.extBase.SetRequired(Me.lblmodifiedDate, False)
        Me.lblmodifiedDate.UseMnemonic = False
        '
        'lblModifiedUser
        '
        Me.lblModifiedUser.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsProductContainer, "ModifiedUserName", True))
        Me.lblModifiedUser.Location = New System.Drawing.Point(10, 500)
        Me.extBase.SetNeverResize(Me.lblModifiedUser, False)
        Me.extBase.SetRequired(Me.lblModifiedUser, False)
        Me.lblModifiedUser.UseMnemonic = False
        '
        'txtFocus
        '
        Me.extBase.SetCanBeNegative(Me.txtFocus, False)
        Me.extBase.SetIntegerLength(Me.txtFocus, CType(0, Byte))
        Me.extBase.SetValueType(Me.txtFocus, TALMEBEX.Infrastructure.Control.AcceptedType.WIC_Label)
        '
        'bngSecondary
        '
        Me.bngSecondary.AddNewItem = Nothing
        Me.bngSecondary.AutoSize = False
        Me.bngSecondary.BindingSource = Me.bsProduct
        Me.bngSecondary.CountItem = Me.BindingNavigatorCountItem
        Me.bngSecondary.DeleteItem = Nothing
        Me.bngSecondary.Dock = System.Windows.Forms.DockStyle.None
        Me.bngSecondary.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.bngSecondary.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblNavigatorLeft, Me.cboSubcategoryNavigator, Me.BindingNavigatorMovePreviousItem, Me.BindingNavigatorSeparator, Me.BindingNavigatorPositionItem, Me.BindingNavigatorCountItem, Me.BindingNavigatorSeparator1, Me.BindingNavigatorMoveNextItem, Me.ToolStripSeparator1})
        Me.bngSecondary.Location = New System.Drawing.Point(0, 27)
        Me.bngSecondary.MinimumSize = New System.Drawing.Size(800, 25)
        Me.bngSecondary.MoveFirstItem = Nothing
        Me.bngSecondary.MoveLastItem = Nothing
        Me.bngSecondary.MoveNextItem = Me.BindingNavigatorMoveNextItem
        Me.bngSecondary.MovePreviousItem = Me.BindingNavigatorMovePreviousItem
        Me.bngSecondary.Name = "bngSecondary"
        Me.bngSecondary.PositionItem = Me.BindingNavigatorPositionItem
        Me.bngSecondary.Size = New System.Drawing.Size(800, 25)
        Me.bngSecondary.TabIndex = 1
        Me.bngSecondary.Text = "BindingNavigator1"
        '
        'bsProduct
        '
        Me.bsProduct.DataMember = "cProductList"
        Me.bsProduct.DataSource = GetType([Interface].BusinessEntities.cFoodCategory)
        '
        'BindingNavigatorCountItem
        '
        Me.BindingNavigatorCountItem.Name = "BindingNavigatorCountItem"
        Me.BindingNavigatorCountItem.Size = New System.Drawing.Size(35, 22)
        Me.BindingNavigatorCountItem.Text = "of {0}"
        Me.BindingNavigatorCountItem.ToolTipText = "Total number of items"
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
        Me.cboSubcategoryNavigator.Size = New System.Drawing.Size(180, 25)
        '
        'BindingNavigatorMovePreviousItem
        '
        Me.BindingNavigatorMovePreviousItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMovePreviousItem.Image = CType(resources.GetObject("BindingNavigatorMovePreviousItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMovePreviousItem.Name = "BindingNavigatorMovePreviousItem"
        Me.BindingNavigatorMovePreviousItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMovePreviousItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMovePreviousItem.Text = "Move previous"
        '
        'BindingNavigatorSeparator
        '
        Me.BindingNavigatorSeparator.Name = "BindingNavigatorSeparator"
        Me.BindingNavigatorSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorPositionItem
        '
        Me.BindingNavigatorPositionItem.AccessibleName = "Position"
        Me.BindingNavigatorPositionItem.AutoSize = False
        Me.BindingNavigatorPositionItem.Name = "BindingNavigatorPositionItem"
        Me.BindingNavigatorPositionItem.Size = New System.Drawing.Size(25, 21)
        Me.BindingNavigatorPositionItem.Text = "0"
        Me.BindingNavigatorPositionItem.ToolTipText = "Current position"
        '
        'BindingNavigatorSeparator1
        '
        Me.BindingNavigatorSeparator1.Name = "BindingNavigatorSeparator1"
        Me.BindingNavigatorSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorMoveNextItem
        '
        Me.BindingNavigatorMoveNextItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveNextItem.Image = CType(resources.GetObject("BindingNavigatorMoveNextItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveNextItem.Name = "BindingNavigatorMoveNextItem"
        Me.BindingNavigatorMoveNextItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveNextItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveNextItem.Text = "Move next"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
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
        Me.txtMinimumOverride.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsProductContainer, "MinOverridePriceAmt", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "C2"))
        Me.extBase.SetIntegerLength(Me.txtMinimumOverride, CType(3, Byte))
        Me.txtMinimumOverride.Location = New System.Drawing.Point(105, 19)
        Me.txtMinimumOverride.MaxLength = 6
        Me.txtMinimumOverride.Name = "txtMinimumOverride"
        Me.txtMinimumOverride.Size = New System.Drawing.Size(113, 20)
        Me.txtMinimumOverride.TabIndex = 10
        Me.extBase.SetValueType(Me.txtMinimumOverride, TALMEBEX.Infrastructure.Control.AcceptedType.WIC_Decimal)
        '
        'bsProductContainer
        '
        Me.bsProductContainer.AllowNew = False
        Me.bsProductContainer.DataMember = "cProdContainerList"
        Me.bsProductContainer.DataSource = Me.bsProduct
        '
        'txtMaximumOverride
        '
        Me.extBase.SetCanBeNegative(Me.txtMaximumOverride, False)
        Me.txtMaximumOverride.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsProductContainer, "MaxOverridePriceAmt", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "C2"))
        Me.extBase.SetIntegerLength(Me.txtMaximumOverride, CType(3, Byte))
        Me.txtMaximumOverride.Location = New System.Drawing.Point(327, 19)
        Me.txtMaximumOverride.MaxLength = 6
        Me.txtMaximumOverride.Name = "txtMaximumOverride"
        Me.txtMaximumOverride.Size = New System.Drawing.Size(113, 20)
        Me.txtMaximumOverride.TabIndex = 11
        Me.extBase.SetValueType(Me.txtMaximumOverride, TALMEBEX.Infrastructure.Control.AcceptedType.WIC_Decimal)
        '
        'txtUnitsPerContainer
        '
        Me.extBase.SetCanBeNegative(Me.txtUnitsPerContainer, False)
        Me.txtUnitsPerContainer.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsProductContainer, "UnitsPerContainerNullable", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "N5"))
        Me.extBase.SetIntegerLength(Me.txtUnitsPerContainer, CType(4, Byte))
        Me.txtUnitsPerContainer.Location = New System.Drawing.Point(193, 228)
        Me.txtUnitsPerContainer.MaxLength = 10
        Me.txtUnitsPerContainer.Name = "txtUnitsPerContainer"
        Me.txtUnitsPerContainer.Size = New System.Drawing.Size(113, 20)
        Me.txtUnitsPerContainer.TabIndex = 5
        Me.extBase.SetValueType(Me.txtUnitsPerContainer, TALMEBEX.Infrastructure.Control.AcceptedType.WIC_Decimal)
        '
        'txtFluidOunces
        '
        Me.extBase.SetCanBeNegative(Me.txtFluidOunces, False)
        Me.txtFluidOunces.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsProductContainer, "PreparedSizeNr", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "N5"))
        Me.extBase.SetIntegerLength(Me.txtFluidOunces, CType(4, Byte))
        Me.txtFluidOunces.Location = New System.Drawing.Point(193, 260)
        Me.txtFluidOunces.MaxLength = 10
        Me.txtFluidOunces.Name = "txtFluidOunces"
        Me.txtFluidOunces.Size = New System.Drawing.Size(113, 20)
        Me.txtFluidOunces.TabIndex = 7
        Me.extBase.SetValueType(Me.txtFluidOunces, TALMEBEX.Infrastructure.Control.AcceptedType.WIC_Decimal)
        '
        'txtEquivalentQuantity
        '
        Me.extBase.SetCanBeNegative(Me.txtEquivalentQuantity, False)
        Me.txtEquivalentQuantity.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsProductContainer, "OPCon_OptEquivalentRt", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "N5"))
        Me.extBase.SetIntegerLength(Me.txtEquivalentQuantity, CType(4, Byte))
        Me.txtEquivalentQuantity.Location = New System.Drawing.Point(193, 371)
        Me.txtEquivalentQuantity.MaxLength = 10
        Me.txtEquivalentQuantity.Name = "txtEquivalentQuantity"
        Me.txtEquivalentQuantity.Size = New System.Drawing.Size(113, 20)
        Me.txtEquivalentQuantity.TabIndex = 13
        Me.extBase.SetValueType(Me.txtEquivalentQuantity, TALMEBEX.Infrastructure.Control.AcceptedType.WIC_Decimal)
        '
        'txtContainerDescription
        '
        Me.extBase.SetCanBeNegative(Me.txtContainerDescription, False)
        Me.txtContainerDescription.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsProductContainer, "FIDc", True))
        Me.extBase.SetIntegerLength(Me.txtContainerDescription, CType(0, Byte))
        Me.txtContainerDescription.Location = New System.Drawing.Point(193, 117)
        Me.txtContainerDescription.MaxLength = 50
        Me.txtContainerDescription.Name = "txtContainerDescription"
        Me.txtContainerDescription.Size = New System.Drawing.Size(340, 20)
        Me.txtContainerDescription.TabIndex = 1
        Me.extBase.SetValueType(Me.txtContainerDescription, TALMEBEX.Infrastructure.Control.AcceptedType.WIC_Varchar)
        '
        'lblRulesUOMValue
        '
        Me.lblRulesUOMValue.Location = New System.Drawing.Point(313, 231)
        Me.lblRulesUOMValue.Name = "lblRulesUOMValue"
        Me.extBase.SetNeverResize(Me.lblRulesUOMValue, False)
        Me.extBase.SetRequired(Me.lblRulesUOMValue, False)
        Me.lblRulesUOMValue.Size = New System.Drawing.Size(81, 13)
        Me.lblRulesUOMValue.TabIndex = 7
        Me.lblRulesUOMValue.UseMnemonic = False
        '
        'lblFluidOunces
        '
        Me.lblFluidOunces.AutoSize = True
        Me.lblFluidOunces.Location = New System.Drawing.Point(23, 259)
        Me.lblFluidOunces.Name = "lblFluidOunces"
        Me.extBase.SetNeverResize(Me.lblFluidOunces, False)
        Me.extBase.SetRequired(Me.lblFluidOunces, False)
        Me.lblFluidOunces.Size = New System.Drawing.Size(164, 13)
        Me.lblFluidOunces.TabIndex = 9
        Me.lblFluidOunces.Text = "Prepared Size (fluid ounces only)"
        Me.lblFluidOunces.UseMnemonic = False
        '
        'lblContainerDescription
        '
        Me.lblContainerDescription.ForeColor = System.Drawing.Color.Red
        Me.lblContainerDescription.Location = New System.Drawing.Point(71, 120)
        Me.lblContainerDescription.Name = "lblContainerDescription"
        Me.extBase.SetNeverResize(Me.lblContainerDescription, False)
        Me.extBase.SetRequired(Me.lblContainerDescription, True)
        Me.lblContainerDescription.Size = New System.Drawing.Size(116, 13)
        Me.lblContainerDescription.TabIndex = 1
        Me.lblContainerDescription.Text = "*Container Description"
        Me.lblContainerDescription.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblContainerDescription.UseMnemonic = False
        '
        'lblUnitOfMeasure
        '
        Me.lblUnitOfMeasure.ForeColor = System.Drawing.Color.Red
        Me.lblUnitOfMeasure.Location = New System.Drawing.Point(98, 201)
        Me.lblUnitOfMeasure.Name = "lblUnitOfMeasure"
        Me.extBase.SetNeverResize(Me.lblUnitOfMeasure, False)
        Me.extBase.SetRequired(Me.lblUnitOfMeasure, True)
        Me.lblUnitOfMeasure.Size = New System.Drawing.Size(89, 13)
        Me.lblUnitOfMeasure.TabIndex = 3
        Me.lblUnitOfMeasure.Text = "*Unit of Measure"
        Me.lblUnitOfMeasure.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblUnitOfMeasure.UseMnemonic = False
        '
        'lblUnitsPerContainer
        '
        Me.lblUnitsPerContainer.ForeColor = System.Drawing.Color.Red
        Me.lblUnitsPerContainer.Location = New System.Drawing.Point(81, 231)
        Me.lblUnitsPerContainer.Name = "lblUnitsPerContainer"
        Me.extBase.SetNeverResize(Me.lblUnitsPerContainer, False)
        Me.extBase.SetRequired(Me.lblUnitsPerContainer, True)
        Me.lblUnitsPerContainer.Size = New System.Drawing.Size(106, 13)
        Me.lblUnitsPerContainer.TabIndex = 5
        Me.lblUnitsPerContainer.Text = "*Units Per Container"
        Me.lblUnitsPerContainer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblUnitsPerContainer.UseMnemonic = False
        '
        'lblEquivalentQuantity
        '
        Me.lblEquivalentQuantity.Location = New System.Drawing.Point(57, 373)
        Me.lblEquivalentQuantity.Name = "lblEquivalentQuantity"
        Me.extBase.SetNeverResize(Me.lblEquivalentQuantity, False)
        Me.extBase.SetRequired(Me.lblEquivalentQuantity, False)
        Me.lblEquivalentQuantity.Size = New System.Drawing.Size(130, 13)
        Me.lblEquivalentQuantity.TabIndex = 14
        Me.lblEquivalentQuantity.Text = "Equivalent Quantity"
        Me.lblEquivalentQuantity.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblEquivalentQuantity.UseMnemonic = False
        '
        'lblOptionalFoodContainer
        '
        Me.lblOptionalFoodContainer.AutoSize = True
        Me.lblOptionalFoodContainer.Location = New System.Drawing.Point(63, 345)
        Me.lblOptionalFoodContainer.Name = "lblOptionalFoodContainer"
        Me.extBase.SetNeverResize(Me.lblOptionalFoodContainer, False)
        Me.extBase.SetRequired(Me.lblOptionalFoodContainer, False)
        Me.lblOptionalFoodContainer.Size = New System.Drawing.Size(124, 13)
        Me.lblOptionalFoodContainer.TabIndex = 13
        Me.lblOptionalFoodContainer.Text = "Optional Food Container"
        Me.lblOptionalFoodContainer.UseMnemonic = False
        '
        'txtProrate2Pct
        '
        Me.extBase.SetCanBeNegative(Me.txtProrate2Pct, False)
        Me.txtProrate2Pct.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsProductContainer, "Prorate2PctNullable", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "0.000"))
        Me.extBase.SetIntegerLength(Me.txtProrate2Pct, CType(1, Byte))
        Me.txtProrate2Pct.Location = New System.Drawing.Point(219, 17)
        Me.txtProrate2Pct.MaxLength = 5
        Me.txtProrate2Pct.Name = "txtProrate2Pct"
        Me.txtProrate2Pct.Size = New System.Drawing.Size(53, 20)
        Me.txtProrate2Pct.TabIndex = 17
        Me.extBase.SetValueType(Me.txtProrate2Pct, TALMEBEX.Infrastructure.Control.AcceptedType.WIC_Decimal)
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
        'txtProrate1Pct
        '
        Me.extBase.SetCanBeNegative(Me.txtProrate1Pct, False)
        Me.txtProrate1Pct.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsProductContainer, "Prorate1PctNullable", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "0.000"))
        Me.extBase.SetIntegerLength(Me.txtProrate1Pct, CType(1, Byte))
        Me.txtProrate1Pct.Location = New System.Drawing.Point(358, 17)
        Me.txtProrate1Pct.MaxLength = 5
        Me.txtProrate1Pct.Name = "txtProrate1Pct"
        Me.txtProrate1Pct.Size = New System.Drawing.Size(53, 20)
        Me.txtProrate1Pct.TabIndex = 18
        Me.extBase.SetValueType(Me.txtProrate1Pct, TALMEBEX.Infrastructure.Control.AcceptedType.WIC_Decimal)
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
        'lblEndDate
        '
        Me.lblEndDate.ForeColor = System.Drawing.Color.Red
        Me.lblEndDate.Location = New System.Drawing.Point(86, 171)
        Me.lblEndDate.Name = "lblEndDate"
        Me.extBase.SetNeverResize(Me.lblEndDate, False)
        Me.extBase.SetRequired(Me.lblEndDate, True)
        Me.lblEndDate.Size = New System.Drawing.Size(98, 13)
        Me.lblEndDate.TabIndex = 462
        Me.lblEndDate.Text = "*End Date"
        Me.lblEndDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblEndDate.UseMnemonic = False
        '
        'lblEffectiveDate
        '
        Me.lblEffectiveDate.ForeColor = System.Drawing.Color.Red
        Me.lblEffectiveDate.Location = New System.Drawing.Point(87, 148)
        Me.lblEffectiveDate.Name = "lblEffectiveDate"
        Me.extBase.SetNeverResize(Me.lblEffectiveDate, False)
        Me.extBase.SetRequired(Me.lblEffectiveDate, True)
        Me.lblEffectiveDate.Size = New System.Drawing.Size(98, 13)
        Me.lblEffectiveDate.TabIndex = 461
        Me.lblEffectiveDate.Text = "*Effective Date"
        Me.lblEffectiveDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblEffectiveDate.UseMnemonic = False
        '
        'grpPriceSurveyOverrides
        '
        Me.grpPriceSurveyOverrides.Controls.Add(Me.lblMinimumOverride)
        Me.grpPriceSurveyOverrides.Controls.Add(Me.lblMaximumOverride)
        Me.grpPriceSurveyOverrides.Controls.Add(Me.txtMinimumOverride)
        Me.grpPriceSurveyOverrides.Controls.Add(Me.txtMaximumOverride)
        Me.grpPriceSurveyOverrides.Location = New System.Drawing.Point(87, 285)
        Me.grpPriceSurveyOverrides.Name = "grpPriceSurveyOverrides"
        Me.grpPriceSurveyOverrides.Size = New System.Drawing.Size(457, 52)
        Me.grpPriceSurveyOverrides.TabIndex = 9
        Me.grpPriceSurveyOverrides.TabStop = False
        Me.grpPriceSurveyOverrides.Text = "Price Survey Overrides"
        '
        'btnCalculateSizePreparedSize
        '
        Me.btnCalculateSizePreparedSize.Location = New System.Drawing.Point(335, 260)
        Me.btnCalculateSizePreparedSize.Name = "btnCalculateSizePreparedSize"
        Me.btnCalculateSizePreparedSize.Size = New System.Drawing.Size(87, 23)
        Me.btnCalculateSizePreparedSize.TabIndex = 8
        Me.btnCalculateSizePreparedSize.Text = "Calculate Size"
        Me.btnCalculateSizePreparedSize.UseVisualStyleBackColor = True
        '
        'btnCalcSizeUnitsPerContainer
        '
        Me.btnCalcSizeUnitsPerContainer.Location = New System.Drawing.Point(400, 226)
        Me.btnCalcSizeUnitsPerContainer.Name = "btnCalcSizeUnitsPerContainer"
        Me.btnCalcSizeUnitsPerContainer.Size = New System.Drawing.Size(87, 23)
        Me.btnCalcSizeUnitsPerContainer.TabIndex = 6
        Me.btnCalcSizeUnitsPerContainer.Text = "Calculate Size"
        Me.btnCalcSizeUnitsPerContainer.UseVisualStyleBackColor = True
        '
        'cboUnitOfMeasure
        '
        Me.cboUnitOfMeasure.AllowNull = False
        Me.cboUnitOfMeasure.BackColor = System.Drawing.SystemColors.Window
        Me.cboUnitOfMeasure.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnitOfMeasure.FormattingEnabled = True
        Me.cboUnitOfMeasure.Location = New System.Drawing.Point(193, 197)
        Me.cboUnitOfMeasure.MyActiveList = Nothing
        Me.cboUnitOfMeasure.MyList = Nothing
        Me.cboUnitOfMeasure.Name = "cboUnitOfMeasure"
        Me.cboUnitOfMeasure.ReadOnly = False
        Me.cboUnitOfMeasure.Size = New System.Drawing.Size(111, 21)
        Me.cboUnitOfMeasure.TabIndex = 4
        Me.cboUnitOfMeasure.Type = TALMEBEX.Infrastructure.Control.AcceptedType.WIC_Label
        '
        'cboOptionalFood
        '
        Me.cboOptionalFood.AllowNull = True
        Me.cboOptionalFood.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOptionalFood.FormattingEnabled = True
        Me.cboOptionalFood.Location = New System.Drawing.Point(193, 343)
        Me.cboOptionalFood.MyActiveList = Nothing
        Me.cboOptionalFood.MyList = Nothing
        Me.cboOptionalFood.Name = "cboOptionalFood"
        Me.cboOptionalFood.ReadOnly = False
        Me.cboOptionalFood.Size = New System.Drawing.Size(340, 21)
        Me.cboOptionalFood.TabIndex = 12
        Me.cboOptionalFood.Type = TALMEBEX.Infrastructure.Control.AcceptedType.WIC_Char
        '
        'chkDirectShipCandidate
        '
        Me.chkDirectShipCandidate.AutoSize = True
        Me.chkDirectShipCandidate.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkDirectShipCandidate.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Checked", Me.bsProductContainer, "DirectShipCandidateIn", True))
        Me.chkDirectShipCandidate.Location = New System.Drawing.Point(76, 399)
        Me.chkDirectShipCandidate.Name = "chkDirectShipCandidate"
        Me.chkDirectShipCandidate.Size = New System.Drawing.Size(132, 17)
        Me.chkDirectShipCandidate.TabIndex = 14
        Me.chkDirectShipCandidate.Text = "Direct Ship Candidate "
        Me.chkDirectShipCandidate.UseVisualStyleBackColor = True
        '
        'hlpHelp
        '
        Me.hlpHelp.HelpNamespace = "TALMEBEX_Help.chm"
        '
        'chkAllowCombineAverage
        '
        Me.chkAllowCombineAverage.AutoSize = True
        Me.chkAllowCombineAverage.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAllowCombineAverage.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Checked", Me.bsProductContainer, "CombineAverageIn", True))
        Me.chkAllowCombineAverage.Location = New System.Drawing.Point(45, 421)
        Me.chkAllowCombineAverage.Name = "chkAllowCombineAverage"
        Me.chkAllowCombineAverage.Size = New System.Drawing.Size(163, 17)
        Me.chkAllowCombineAverage.TabIndex = 15
        Me.chkAllowCombineAverage.Text = "Allow Combine and Average "
        Me.chkAllowCombineAverage.UseVisualStyleBackColor = True
        '
        'grpProration
        '
        Me.grpProration.Controls.Add(Me.txtProrate1Pct)
        Me.grpProration.Controls.Add(Me.lblProrate1Pct)
        Me.grpProration.Controls.Add(Me.txtProrate2Pct)
        Me.grpProration.Controls.Add(Me.lblProrate2Pct)
        Me.grpProration.Controls.Add(Me.chkProrateToZero)
        Me.grpProration.Location = New System.Drawing.Point(87, 444)
        Me.grpProration.Name = "grpProration"
        Me.grpProration.Size = New System.Drawing.Size(457, 50)
        Me.grpProration.TabIndex = 18
        Me.grpProration.TabStop = False
        Me.grpProration.Text = "Proration"
        '
        'chkProrateToZero
        '
        Me.chkProrateToZero.AutoSize = True
        Me.chkProrateToZero.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkProrateToZero.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Checked", Me.bsProductContainer, "ProrateToZeroIn", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkProrateToZero.Location = New System.Drawing.Point(18, 19)
        Me.chkProrateToZero.Name = "chkProrateToZero"
        Me.chkProrateToZero.Size = New System.Drawing.Size(100, 17)
        Me.chkProrateToZero.TabIndex = 16
        Me.chkProrateToZero.Text = "Prorate to Zero "
        Me.chkProrateToZero.UseVisualStyleBackColor = True
        '
        'bsFoodCategory
        '
        Me.bsFoodCategory.AllowNew = False
        Me.bsFoodCategory.DataMember = "cFoodCategoryList"
        Me.bsFoodCategory.DataSource = GetType([Interface].BusinessEntities.cFoodDatasetEntity)
        '
        'dtmEndDate
        '
        Me.dtmEndDate.BindType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.BindTypes.Date_Only
        Me.dtmEndDate.CalendarForeColor = System.Drawing.Color.Black
        Me.dtmEndDate.CalendarMonthBackground = System.Drawing.Color.FloralWhite
        Me.dtmEndDate.CanBeNull = False
        Me.dtmEndDate.CustomFormat = "MM/dd/yyyy"
        Me.dtmEndDate.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("DateOnly", Me.bsProductContainer, "EndDtDate", True))
        Me.dtmEndDate.DateAsSaved = New System.DateTimeOffset(New Date(1, 1, 1, 0, 0, 0, 0), System.TimeSpan.Parse("00:00:00"))
        Me.dtmEndDate.DateOnly = New Date(2012, 10, 11, 0, 0, 0, 0)
        Me.dtmEndDate.DateType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.DateTypes.Historical_Data
        Me.dtmEndDate.IncompleteDate = False
        Me.dtmEndDate.Location = New System.Drawing.Point(193, 169)
        Me.dtmEndDate.Name = "dtmEndDate"
        Me.dtmEndDate.NullableDateAsSaved = New System.DateTimeOffset(New Date(1, 1, 1, 0, 0, 0, 0), System.TimeSpan.Parse("00:00:00"))
        Me.dtmEndDate.Offset = New System.DateTimeOffset(New Date(2012, 10, 11, 14, 28, 49, 0), System.TimeSpan.Parse("-04:00:00"))
        Me.dtmEndDate.ReadOnly = False
        Me.dtmEndDate.Size = New System.Drawing.Size(96, 20)
        Me.dtmEndDate.SuppressValidation = False
        Me.dtmEndDate.TabIndex = 3
        Me.dtmEndDate.UseTime = False
        Me.dtmEndDate.UseUTC = False
        Me.dtmEndDate.UsingShortDate = False
        Me.dtmEndDate.Value = New Date(2012, 10, 11, 14, 28, 49, 0)
        '
        'dtmEffectiveDate
        '
        Me.dtmEffectiveDate.BindType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.BindTypes.Date_Only
        Me.dtmEffectiveDate.CalendarForeColor = System.Drawing.Color.Black
        Me.dtmEffectiveDate.CalendarMonthBackground = System.Drawing.Color.FloralWhite
        Me.dtmEffectiveDate.CanBeNull = False
        Me.dtmEffectiveDate.CustomFormat = "MM/dd/yyyy"
        Me.dtmEffectiveDate.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("DateOnly", Me.bsProductContainer, "EffectiveDtDate", True))
        Me.dtmEffectiveDate.DateAsSaved = New System.DateTimeOffset(New Date(1, 1, 1, 0, 0, 0, 0), System.TimeSpan.Parse("00:00:00"))
        Me.dtmEffectiveDate.DateOnly = New Date(2012, 10, 11, 0, 0, 0, 0)
        Me.dtmEffectiveDate.DateType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.DateTypes.Historical_Data
        Me.dtmEffectiveDate.IncompleteDate = False
        Me.dtmEffectiveDate.Location = New System.Drawing.Point(192, 144)
        Me.dtmEffectiveDate.Name = "dtmEffectiveDate"
        Me.dtmEffectiveDate.NullableDateAsSaved = New System.DateTimeOffset(New Date(1, 1, 1, 0, 0, 0, 0), System.TimeSpan.Parse("00:00:00"))
        Me.dtmEffectiveDate.Offset = New System.DateTimeOffset(New Date(2012, 10, 11, 14, 28, 49, 0), System.TimeSpan.Parse("-04:00:00"))
        Me.dtmEffectiveDate.ReadOnly = False
        Me.dtmEffectiveDate.Size = New System.Drawing.Size(96, 20)
        Me.dtmEffectiveDate.SuppressValidation = False
        Me.dtmEffectiveDate.TabIndex = 2
        Me.dtmEffectiveDate.UseTime = False
        Me.dtmEffectiveDate.UseUTC = False
        Me.dtmEffectiveDate.UsingShortDate = False
        Me.dtmEffectiveDate.Value = New Date(2012, 10, 11, 14, 28, 49, 0)
        '
        'ContainerDetailsView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 530)
        Me.Controls.Add(Me.lblEndDate)
        Me.Controls.Add(Me.dtmEndDate)
        Me.Controls.Add(Me.lblEffectiveDate)
        Me.Controls.Add(Me.dtmEffectiveDate)
        Me.Controls.Add(Me.grpProration)
        Me.Controls.Add(Me.chkAllowCombineAverage)
        Me.Controls.Add(Me.chkDirectShipCandidate)
        Me.Controls.Add(Me.cboOptionalFood)
        Me.Controls.Add(Me.cboUnitOfMeasure)
        Me.Controls.Add(Me.grpPriceSurveyOverrides)
        Me.Controls.Add(Me.btnCalculateSizePreparedSize)
        Me.Controls.Add(Me.btnCalcSizeUnitsPerContainer)
        Me.Controls.Add(Me.txtUnitsPerContainer)
        Me.Controls.Add(Me.txtFluidOunces)
        Me.Controls.Add(Me.txtEquivalentQuantity)
        Me.Controls.Add(Me.txtContainerDescription)
        Me.Controls.Add(Me.lblRulesUOMValue)
        Me.Controls.Add(Me.lblFluidOunces)
        Me.Controls.Add(Me.lblContainerDescription)
        Me.Controls.Add(Me.lblUnitOfMeasure)
        Me.Controls.Add(Me.lblUnitsPerContainer)
        Me.Controls.Add(Me.lblEquivalentQuantity)
        Me.Controls.Add(Me.lblOptionalFoodContainer)
        Me.HeaderText = "Details"
        Me.hlpHelp.SetHelpKeyword(Me, "/Food_Management_Panels/Containers_Details_Panel.htm")
        Me.hlpHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Name = "ContainerDetailsView"
        Me.hlpHelp.SetShowHelp(Me, True)
        Me.ViewName = "Container Details"
        Me.Controls.SetChildIndex(Me.pnlHeader, 0)
        Me.Controls.SetChildIndex(Me.lblmodifiedDate, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedUser, 0)
        Me.Controls.SetChildIndex(Me.txtFocus, 0)
        Me.Controls.SetChildIndex(Me.baseNavigatorUserControl, 0)
        Me.Controls.SetChildIndex(Me.lblOptionalFoodContainer, 0)
        Me.Controls.SetChildIndex(Me.lblEquivalentQuantity, 0)
        Me.Controls.SetChildIndex(Me.lblUnitsPerContainer, 0)
        Me.Controls.SetChildIndex(Me.lblUnitOfMeasure, 0)
        Me.Controls.SetChildIndex(Me.lblContainerDescription, 0)
        Me.Controls.SetChildIndex(Me.lblFluidOunces, 0)
        Me.Controls.SetChildIndex(Me.lblRulesUOMValue, 0)
        Me.Controls.SetChildIndex(Me.txtContainerDescription, 0)
        Me.Controls.SetChildIndex(Me.txtEquivalentQuantity, 0)
        Me.Controls.SetChildIndex(Me.txtFluidOunces, 0)
        Me.Controls.SetChildIndex(Me.txtUnitsPerContainer, 0)
        Me.Controls.SetChildIndex(Me.btnCalcSizeUnitsPerContainer, 0)
        Me.Controls.SetChildIndex(Me.btnCalculateSizePreparedSize, 0)
        Me.Controls.SetChildIndex(Me.grpPriceSurveyOverrides, 0)
        Me.Controls.SetChildIndex(Me.cboUnitOfMeasure, 0)
        Me.Controls.SetChildIndex(Me.cboOptionalFood, 0)
        Me.Controls.SetChildIndex(Me.chkDirectShipCandidate, 0)
        Me.Controls.SetChildIndex(Me.chkAllowCombineAverage, 0)
        Me.Controls.SetChildIndex(Me.grpProration, 0)
        Me.Controls.SetChildIndex(Me.dtmEffectiveDate, 0)
        Me.Controls.SetChildIndex(Me.lblEffectiveDate, 0)
        Me.Controls.SetChildIndex(Me.dtmEndDate, 0)
        Me.Controls.SetChildIndex(Me.lblEndDate, 0)
        Me.pnlHeader.ResumeLayout(False)
        CType(Me.bngSecondary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.bngSecondary.ResumeLayout(False)
        Me.bngSecondary.PerformLayout()
        CType(Me.bsProduct, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsProductContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPriceSurveyOverrides.ResumeLayout(False)
        Me.grpPriceSurveyOverrides.PerformLayout()
        Me.grpProration.ResumeLayout(False)
        Me.grpProration.PerformLayout()
        CType(Me.bsFoodCategory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Protected WithEvents bngSecondary As System.Windows.Forms.BindingNavigator
    Protected WithEvents BindingNavigatorCountItem As System.Windows.Forms.ToolStripLabel
    Public WithEvents lblNavigatorLeft As System.Windows.Forms.ToolStripLabel
    Public WithEvents cboSubcategoryNavigator As System.Windows.Forms.ToolStripComboBox
    Protected WithEvents BindingNavigatorMovePreviousItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator As System.Windows.Forms.ToolStripSeparator
    Protected WithEvents BindingNavigatorPositionItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents BindingNavigatorSeparator1 As System.Windows.Forms.ToolStripSeparator
    Protected WithEvents BindingNavigatorMoveNextItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents extBase As TALMEBEX.Infrastructure.Control.WICExtender
    Friend WithEvents grpPriceSurveyOverrides As System.Windows.Forms.GroupBox
    Friend WithEvents lblMinimumOverride As System.Windows.Forms.Label
    Friend WithEvents lblMaximumOverride As System.Windows.Forms.Label
    Friend WithEvents txtMinimumOverride As System.Windows.Forms.TextBox
    Friend WithEvents txtMaximumOverride As System.Windows.Forms.TextBox
    Friend WithEvents btnCalculateSizePreparedSize As System.Windows.Forms.Button
    Friend WithEvents btnCalcSizeUnitsPerContainer As System.Windows.Forms.Button
    Friend WithEvents txtUnitsPerContainer As System.Windows.Forms.TextBox
    Friend WithEvents txtFluidOunces As System.Windows.Forms.TextBox
    Friend WithEvents txtEquivalentQuantity As System.Windows.Forms.TextBox
    Friend WithEvents txtContainerDescription As System.Windows.Forms.TextBox
    Friend WithEvents lblRulesUOMValue As System.Windows.Forms.Label
    Friend WithEvents lblFluidOunces As System.Windows.Forms.Label
    Friend WithEvents lblContainerDescription As System.Windows.Forms.Label
    Friend WithEvents lblUnitOfMeasure As System.Windows.Forms.Label
    Friend WithEvents lblUnitsPerContainer As System.Windows.Forms.Label
    Friend WithEvents lblEquivalentQuantity As System.Windows.Forms.Label
    Friend WithEvents lblOptionalFoodContainer As System.Windows.Forms.Label
    Friend WithEvents cboUnitOfMeasure As TALMEBEX.Infrastructure.Control.WICComboBox
    Friend WithEvents bsFoodCategory As System.Windows.Forms.BindingSource
    Friend WithEvents bsProduct As System.Windows.Forms.BindingSource
    Friend WithEvents bsProductContainer As System.Windows.Forms.BindingSource
    Friend WithEvents cboOptionalFood As TALMEBEX.Infrastructure.Control.WICComboBox
    Friend WithEvents chkDirectShipCandidate As System.Windows.Forms.CheckBox
    Friend WithEvents hlpHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents chkAllowCombineAverage As System.Windows.Forms.CheckBox
    Friend WithEvents grpProration As System.Windows.Forms.GroupBox
    Friend WithEvents chkProrateToZero As System.Windows.Forms.CheckBox
    Friend WithEvents txtProrate2Pct As System.Windows.Forms.TextBox
    Friend WithEvents lblProrate2Pct As System.Windows.Forms.Label
    Friend WithEvents txtProrate1Pct As System.Windows.Forms.TextBox
    Friend WithEvents lblProrate1Pct As System.Windows.Forms.Label
    Friend WithEvents lblEndDate As System.Windows.Forms.Label
    Friend WithEvents dtmEndDate As TALMEBEX.Infrastructure.Control.WICDateTimePicker
    Friend WithEvents lblEffectiveDate As System.Windows.Forms.Label
    Friend WithEvents dtmEffectiveDate As TALMEBEX.Infrastructure.Control.WICDateTimePicker
End Class
End Namespace
