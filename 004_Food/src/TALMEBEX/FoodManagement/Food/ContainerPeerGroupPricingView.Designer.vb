Namespace TALMEBEX.FoodManagement.Food
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ContainerPeerGroupPricingView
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ContainerPeerGroupPricingView))
        Me.rdoPeerGroupHistory = New System.Windows.Forms.RadioButton()
        Me.grdPeerGroupPricing = New TALMEBEX.Infrastructure.Control.WICDataGridView()
        Me.dtmEffectiveDate = New TALMEBEX.Infrastructure.Control.DataGridViewDatePickerColumn()
        Me.cboPGNumber = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.txtPrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtStdDev = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtFactor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtMaximumPrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.bsPeerGroupPricing = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsProductContainer = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsProduct = New System.Windows.Forms.BindingSource(Me.components)
        Me.cboPeerGroup = New TALMEBEX.Infrastructure.Control.WICComboBox()
        Me.extBase = New TALMEBEX.Infrastructure.Control.WICExtender(Me.components)
        Me.lblPeerGroupPricing = New System.Windows.Forms.Label()
        Me.rdoMostRecent = New System.Windows.Forms.RadioButton()
        Me.lblViewSelection = New System.Windows.Forms.Label()
        Me.lblPeerGroup = New System.Windows.Forms.Label()
        Me.bngSecondary = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.SubcategoryNavigatorCountItem = New System.Windows.Forms.ToolStripLabel()
        Me.lblNavigatorLeft = New System.Windows.Forms.ToolStripLabel()
        Me.cboSubcategoryNavigator = New System.Windows.Forms.ToolStripComboBox()
        Me.SubcategoryNavigatorMovePreviousItem = New System.Windows.Forms.ToolStripButton()
        Me.SubcategoryNavigatorSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.SubcategoryNavigatorPositionItem = New System.Windows.Forms.ToolStripTextBox()
        Me.SubcategoryNavigatorSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubcategoryNavigatorMoveNextItem = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnRemoveRow = New System.Windows.Forms.Button()
        Me.btnAddRowsForAllPeerGroups = New System.Windows.Forms.Button()
        Me.btnAddRow = New System.Windows.Forms.Button()
        Me.bsFoodCategory = New System.Windows.Forms.BindingSource(Me.components)
        Me.chkPriceResend = New System.Windows.Forms.CheckBox()
        Me.hlpHelp = New System.Windows.Forms.HelpProvider()
        Me.btnRemoveRecentGroup = New System.Windows.Forms.Button()
        Me.pnlHeader.SuspendLayout()
        CType(Me.grdPeerGroupPricing, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsPeerGroupPricing, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsProductContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsProduct, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bngSecondary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.bngSecondary.SuspendLayout()
        CType(Me.bsFoodCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'baseNavigatorUserControl
        '
        Me.baseNavigatorUserControl.BindingSource = Me.bsProductContainer
        Me.baseNavigatorUserControl.Dock = System.Windows.Forms.DockStyle.None
        Me.baseNavigatorUserControl.Location = New System.Drawing.Point(0, 81)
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
        Me.bngPrimary.Dock = System.Windows.Forms.DockStyle.Top
        Me.bngPrimary.NavigatorLabelText = "Category"
        '
        'pnlHeader
        '
        Me.pnlHeader.Controls.Add(Me.bngSecondary)
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Size = New System.Drawing.Size(800, 78)
        Me.pnlHeader.Controls.SetChildIndex(Me.bngPrimary, 0)
        Me.pnlHeader.Controls.SetChildIndex(Me.bngSecondary, 0)
        '
        'lblmodifiedDate
        '
        Me.extBase.SetNeverResize(Me.lblmodifiedDate, False)
        Me.extBase.SetRequired(Me.lblmodifiedDate, False)
        Me.lblmodifiedDate.TabIndex = 12
        Me.lblmodifiedDate.UseMnemonic = False
        '
        'lblModifiedUser
        '
        Me.extBase.SetNeverResize(Me.lblModifiedUser, False)
        Me.extBase.SetRequired(Me.lblModifiedUser, False)
        Me.lblModifiedUser.TabIndex = 11
        Me.lblModifiedUser.UseMnemonic = False
        '
        'txtFocus
        '
        Me.extBase.SetCanBeNegative(Me.txtFocus, False)
        Me.extBase.SetIntegerLength(Me.txtFocus, CType(0, Byte))
        Me.extBase.SetValueType(Me.txtFocus, TALMEBEX.Infrastructure.Control.AcceptedType.NoRestriction)
        '
        'rdoPeerGroupHistory
        '
        Me.rdoPeerGroupHistory.AutoSize = True
        Me.rdoPeerGroupHistory.Location = New System.Drawing.Point(402, 143)
        Me.rdoPeerGroupHistory.Name = "rdoPeerGroupHistory"
        Me.rdoPeerGroupHistory.Size = New System.Drawing.Size(36, 17)
        Me.rdoPeerGroupHistory.TabIndex = 3
        Me.rdoPeerGroupHistory.TabStop = True
        Me.rdoPeerGroupHistory.Text = "All"
        Me.extBase.SetToggle(Me.rdoPeerGroupHistory, False)
        Me.rdoPeerGroupHistory.UseVisualStyleBackColor = True
        '
        'grdPeerGroupPricing
        '
        Me.grdPeerGroupPricing.AddRowButton = Nothing
        Me.grdPeerGroupPricing.AllowUserToAddRows = False
        Me.grdPeerGroupPricing.AllowUserToDeleteRows = False
        Me.grdPeerGroupPricing.AllowUserToResizeColumns = False
        Me.grdPeerGroupPricing.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.CadetBlue
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        Me.grdPeerGroupPricing.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.grdPeerGroupPricing.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.grdPeerGroupPricing.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdPeerGroupPricing.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.grdPeerGroupPricing.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdPeerGroupPricing.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dtmEffectiveDate, Me.cboPGNumber, Me.txtPrice, Me.txtStdDev, Me.txtFactor, Me.txtMaximumPrice})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.CadetBlue
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdPeerGroupPricing.DefaultCellStyle = DataGridViewCellStyle3
        Me.grdPeerGroupPricing.EnableHeadersVisualStyles = False
        Me.grdPeerGroupPricing.Location = New System.Drawing.Point(181, 193)
        Me.grdPeerGroupPricing.MultiSelect = False
        Me.grdPeerGroupPricing.Name = "grdPeerGroupPricing"
        Me.grdPeerGroupPricing.RemoveRowButton = Nothing
        Me.grdPeerGroupPricing.RowEditing = -1
        Me.grdPeerGroupPricing.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdPeerGroupPricing.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.grdPeerGroupPricing.RowHeadersWidth = 21
        Me.grdPeerGroupPricing.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.CadetBlue
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        Me.grdPeerGroupPricing.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.grdPeerGroupPricing.RowValid = True
        Me.grdPeerGroupPricing.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grdPeerGroupPricing.Size = New System.Drawing.Size(589, 252)
        Me.grdPeerGroupPricing.TabIndex = 10
        '
        'dtmEffectiveDate
        '
        Me.dtmEffectiveDate.BindType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.BindTypes.DateTime
        Me.dtmEffectiveDate.CustomFormat = "MM/dd/yyyy"
        Me.dtmEffectiveDate.DataPropertyName = "EffectiveDtDate"
        Me.dtmEffectiveDate.DateType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.DateTypes.RequiredDate
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.dtmEffectiveDate.DefaultCellStyle = DataGridViewCellStyle6
        Me.dtmEffectiveDate.Frozen = True
        Me.dtmEffectiveDate.HeaderText = "Effective Date"
        Me.dtmEffectiveDate.Name = "dtmEffectiveDate"
        Me.dtmEffectiveDate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dtmEffectiveDate.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.dtmEffectiveDate.UseUTC = False
        Me.dtmEffectiveDate.Width = 90
        '
        'cboPGNumber
        '
        Me.cboPGNumber.DataPropertyName = "PG_ID"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.cboPGNumber.DefaultCellStyle = DataGridViewCellStyle7
        Me.cboPGNumber.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.cboPGNumber.DropDownWidth = 75
        Me.cboPGNumber.HeaderText = "PG #"
        Me.cboPGNumber.Name = "cboPGNumber"
        Me.cboPGNumber.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.cboPGNumber.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.cboPGNumber.Width = 80
        '
        'txtPrice
        '
        Me.txtPrice.DataPropertyName = "FormattedPriceAmt"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.txtPrice.DefaultCellStyle = DataGridViewCellStyle8
        Me.txtPrice.HeaderText = "Price"
        Me.txtPrice.MaxInputLength = 10
        Me.txtPrice.Name = "txtPrice"
        Me.txtPrice.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.txtPrice.Width = 80
        '
        'txtStdDev
        '
        Me.txtStdDev.DataPropertyName = "StandardDeviation"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle9.Format = "#0.000"
        Me.txtStdDev.DefaultCellStyle = DataGridViewCellStyle9
        Me.txtStdDev.HeaderText = "Std Dev"
        Me.txtStdDev.MaxInputLength = 6
        Me.txtStdDev.Name = "txtStdDev"
        Me.txtStdDev.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.txtStdDev.Width = 80
        '
        'txtFactor
        '
        Me.txtFactor.DataPropertyName = "FormattedFactor"
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.txtFactor.DefaultCellStyle = DataGridViewCellStyle10
        Me.txtFactor.HeaderText = "Factor"
        Me.txtFactor.MaxInputLength = 6
        Me.txtFactor.Name = "txtFactor"
        Me.txtFactor.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.txtFactor.Width = 80
        '
        'txtMaximumPrice
        '
        Me.txtMaximumPrice.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.txtMaximumPrice.DataPropertyName = "PctMaxPrice"
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.txtMaximumPrice.DefaultCellStyle = DataGridViewCellStyle11
        Me.txtMaximumPrice.HeaderText = "Max. Price"
        Me.txtMaximumPrice.MinimumWidth = 60
        Me.txtMaximumPrice.Name = "txtMaximumPrice"
        Me.txtMaximumPrice.ReadOnly = True
        Me.txtMaximumPrice.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'bsPeerGroupPricing
        '
        Me.bsPeerGroupPricing.AllowNew = True
        Me.bsPeerGroupPricing.DataMember = "cContainerPeerGroupList"
        Me.bsPeerGroupPricing.DataSource = Me.bsProductContainer
        '
        'bsProductContainer
        '
        Me.bsProductContainer.AllowNew = False
        Me.bsProductContainer.DataMember = "cProdContainerList"
        Me.bsProductContainer.DataSource = Me.bsProduct
        '
        'bsProduct
        '
        Me.bsProduct.AllowNew = False
        Me.bsProduct.DataMember = "cProductList"
        Me.bsProduct.DataSource = GetType(TALMEBEX.FoodManagement.Food.Interface.BusinessEntities.cFoodCategory)
        '
        'cboPeerGroup
        '
        Me.cboPeerGroup.AllowNull = False
        Me.cboPeerGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPeerGroup.Location = New System.Drawing.Point(596, 140)
        Me.cboPeerGroup.MyActiveList = Nothing
        Me.cboPeerGroup.MyList = Nothing
        Me.cboPeerGroup.Name = "cboPeerGroup"
        Me.cboPeerGroup.ReadOnly = False
        Me.cboPeerGroup.Size = New System.Drawing.Size(91, 21)
        Me.cboPeerGroup.TabIndex = 5
        Me.cboPeerGroup.Type = TALMEBEX.Infrastructure.Control.AcceptedType.NoRestriction
        '
        'extBase
        '
        Me.extBase.ContainerControl = Me
        '
        'lblPeerGroupPricing
        '
        Me.lblPeerGroupPricing.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.lblPeerGroupPricing.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPeerGroupPricing.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeerGroupPricing.Location = New System.Drawing.Point(181, 173)
        Me.lblPeerGroupPricing.Name = "lblPeerGroupPricing"
        Me.extBase.SetNeverResize(Me.lblPeerGroupPricing, False)
        Me.extBase.SetRequired(Me.lblPeerGroupPricing, False)
        Me.lblPeerGroupPricing.Size = New System.Drawing.Size(589, 20)
        Me.lblPeerGroupPricing.TabIndex = 9
        Me.lblPeerGroupPricing.Text = "Peer Group Pricing"
        Me.lblPeerGroupPricing.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblPeerGroupPricing.UseMnemonic = False
        '
        'rdoMostRecent
        '
        Me.rdoMostRecent.AutoSize = True
        Me.rdoMostRecent.Location = New System.Drawing.Point(261, 143)
        Me.rdoMostRecent.Name = "rdoMostRecent"
        Me.rdoMostRecent.Size = New System.Drawing.Size(125, 17)
        Me.rdoMostRecent.TabIndex = 2
        Me.rdoMostRecent.TabStop = True
        Me.rdoMostRecent.Text = "Current As Of Today"
        Me.extBase.SetToggle(Me.rdoMostRecent, False)
        Me.rdoMostRecent.UseVisualStyleBackColor = True
        '
        'lblViewSelection
        '
        Me.lblViewSelection.AutoSize = True
        Me.lblViewSelection.Location = New System.Drawing.Point(180, 145)
        Me.lblViewSelection.Name = "lblViewSelection"
        Me.extBase.SetNeverResize(Me.lblViewSelection, False)
        Me.extBase.SetRequired(Me.lblViewSelection, False)
        Me.lblViewSelection.Size = New System.Drawing.Size(75, 13)
        Me.lblViewSelection.TabIndex = 1
        Me.lblViewSelection.Text = "View Selection"
        Me.lblViewSelection.UseMnemonic = False
        '
        'lblPeerGroup
        '
        Me.lblPeerGroup.AutoSize = True
        Me.lblPeerGroup.Location = New System.Drawing.Point(529, 144)
        Me.lblPeerGroup.Name = "lblPeerGroup"
        Me.extBase.SetNeverResize(Me.lblPeerGroup, False)
        Me.extBase.SetRequired(Me.lblPeerGroup, False)
        Me.lblPeerGroup.Size = New System.Drawing.Size(61, 13)
        Me.lblPeerGroup.TabIndex = 4
        Me.lblPeerGroup.Text = "Peer Group"
        Me.lblPeerGroup.UseMnemonic = False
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
        Me.bngSecondary.Location = New System.Drawing.Point(0, 28)
        Me.bngSecondary.MinimumSize = New System.Drawing.Size(800, 1)
        Me.bngSecondary.MoveFirstItem = Nothing
        Me.bngSecondary.MoveLastItem = Nothing
        Me.bngSecondary.MoveNextItem = Me.SubcategoryNavigatorMoveNextItem
        Me.bngSecondary.MovePreviousItem = Me.SubcategoryNavigatorMovePreviousItem
        Me.bngSecondary.Name = "bngSecondary"
        Me.bngSecondary.PositionItem = Me.SubcategoryNavigatorPositionItem
        Me.bngSecondary.Size = New System.Drawing.Size(800, 27)
        Me.bngSecondary.TabIndex = 1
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
        'btnRemoveRow
        '
        Me.btnRemoveRow.Location = New System.Drawing.Point(92, 199)
        Me.btnRemoveRow.Name = "btnRemoveRow"
        Me.btnRemoveRow.Size = New System.Drawing.Size(83, 21)
        Me.btnRemoveRow.TabIndex = 7
        Me.btnRemoveRow.Text = "&Remove Row"
        Me.btnRemoveRow.UseVisualStyleBackColor = True
        '
        'btnAddRowsForAllPeerGroups
        '
        Me.btnAddRowsForAllPeerGroups.Location = New System.Drawing.Point(92, 234)
        Me.btnAddRowsForAllPeerGroups.Name = "btnAddRowsForAllPeerGroups"
        Me.btnAddRowsForAllPeerGroups.Size = New System.Drawing.Size(83, 48)
        Me.btnAddRowsForAllPeerGroups.TabIndex = 8
        Me.btnAddRowsForAllPeerGroups.Text = "Add R&ows for All Peer Groups"
        Me.btnAddRowsForAllPeerGroups.UseVisualStyleBackColor = True
        '
        'btnAddRow
        '
        Me.btnAddRow.Location = New System.Drawing.Point(92, 173)
        Me.btnAddRow.Name = "btnAddRow"
        Me.btnAddRow.Size = New System.Drawing.Size(83, 21)
        Me.btnAddRow.TabIndex = 6
        Me.btnAddRow.Text = "&Add Row"
        Me.btnAddRow.UseVisualStyleBackColor = True
        '
        'bsFoodCategory
        '
        Me.bsFoodCategory.AllowNew = False
        Me.bsFoodCategory.DataMember = "cFoodCategoryList"
        Me.bsFoodCategory.DataSource = GetType(TALMEBEX.FoodManagement.Food.Interface.BusinessEntities.cFoodDatasetEntity)
        '
        'chkPriceResend
        '
        Me.chkPriceResend.AutoSize = True
        Me.chkPriceResend.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPriceResend.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Checked", Me.bsProductContainer, "PriceResendIn", True))
        Me.chkPriceResend.Location = New System.Drawing.Point(87, 115)
        Me.chkPriceResend.Name = "chkPriceResend"
        Me.chkPriceResend.Size = New System.Drawing.Size(88, 17)
        Me.chkPriceResend.TabIndex = 1
        Me.chkPriceResend.Text = "Price Resend"
        Me.chkPriceResend.UseVisualStyleBackColor = True
        '
        'hlpHelp
        '
        Me.hlpHelp.HelpNamespace = "TALMEBEX_Help.chm"
        '
        'btnRemoveRecentGroup
        '
        Me.btnRemoveRecentGroup.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Enabled", Me.bsProductContainer, "EnableRemoveGroup", True))
        Me.btnRemoveRecentGroup.Location = New System.Drawing.Point(92, 288)
        Me.btnRemoveRecentGroup.Name = "btnRemoveRecentGroup"
        Me.btnRemoveRecentGroup.Size = New System.Drawing.Size(83, 48)
        Me.btnRemoveRecentGroup.TabIndex = 402
        Me.btnRemoveRecentGroup.Text = "Remove Recen&t for All Peer Groups"
        Me.btnRemoveRecentGroup.UseVisualStyleBackColor = True
        '
        'ContainerPeerGroupPricingView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.btnRemoveRecentGroup)
        Me.Controls.Add(Me.chkPriceResend)
        Me.Controls.Add(Me.btnRemoveRow)
        Me.Controls.Add(Me.btnAddRowsForAllPeerGroups)
        Me.Controls.Add(Me.btnAddRow)
        Me.Controls.Add(Me.grdPeerGroupPricing)
        Me.Controls.Add(Me.cboPeerGroup)
        Me.Controls.Add(Me.lblPeerGroupPricing)
        Me.Controls.Add(Me.rdoPeerGroupHistory)
        Me.Controls.Add(Me.rdoMostRecent)
        Me.Controls.Add(Me.lblViewSelection)
        Me.Controls.Add(Me.lblPeerGroup)
        Me.HeaderText = "Peer Group Pricing"
        Me.hlpHelp.SetHelpKeyword(Me, "/Food_Management_Panels/Containers_Peer_Group_Pricing_Panel.htm")
        Me.hlpHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Name = "ContainerPeerGroupPricingView"
        Me.hlpHelp.SetShowHelp(Me, True)
        Me.ViewName = "Container Peer Group Pricing"
        Me.Controls.SetChildIndex(Me.baseNavigatorUserControl, 0)
        Me.Controls.SetChildIndex(Me.pnlHeader, 0)
        Me.Controls.SetChildIndex(Me.lblmodifiedDate, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedUser, 0)
        Me.Controls.SetChildIndex(Me.txtFocus, 0)
        Me.Controls.SetChildIndex(Me.lblPeerGroup, 0)
        Me.Controls.SetChildIndex(Me.lblViewSelection, 0)
        Me.Controls.SetChildIndex(Me.rdoMostRecent, 0)
        Me.Controls.SetChildIndex(Me.rdoPeerGroupHistory, 0)
        Me.Controls.SetChildIndex(Me.lblPeerGroupPricing, 0)
        Me.Controls.SetChildIndex(Me.cboPeerGroup, 0)
        Me.Controls.SetChildIndex(Me.grdPeerGroupPricing, 0)
        Me.Controls.SetChildIndex(Me.btnAddRow, 0)
        Me.Controls.SetChildIndex(Me.btnAddRowsForAllPeerGroups, 0)
        Me.Controls.SetChildIndex(Me.btnRemoveRow, 0)
        Me.Controls.SetChildIndex(Me.chkPriceResend, 0)
        Me.Controls.SetChildIndex(Me.btnRemoveRecentGroup, 0)
        Me.pnlHeader.ResumeLayout(False)
        CType(Me.grdPeerGroupPricing, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsPeerGroupPricing, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsProductContainer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsProduct, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bngSecondary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.bngSecondary.ResumeLayout(False)
        Me.bngSecondary.PerformLayout()
        CType(Me.bsFoodCategory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents extBase As TALMEBEX.Infrastructure.Control.WICExtender
    Protected WithEvents bngSecondary As System.Windows.Forms.BindingNavigator
    Protected WithEvents SubcategoryNavigatorCountItem As System.Windows.Forms.ToolStripLabel
    Public WithEvents lblNavigatorLeft As System.Windows.Forms.ToolStripLabel
    Public WithEvents cboSubcategoryNavigator As System.Windows.Forms.ToolStripComboBox
    Protected WithEvents SubcategoryNavigatorMovePreviousItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents SubcategoryNavigatorSeparator As System.Windows.Forms.ToolStripSeparator
    Protected WithEvents SubcategoryNavigatorPositionItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents SubcategoryNavigatorSeparator1 As System.Windows.Forms.ToolStripSeparator
    Protected WithEvents SubcategoryNavigatorMoveNextItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents cboPeerGroup As TALMEBEX.Infrastructure.Control.WICComboBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnRemoveRow As System.Windows.Forms.Button
    Friend WithEvents btnAddRowsForAllPeerGroups As System.Windows.Forms.Button
    Friend WithEvents btnAddRow As System.Windows.Forms.Button
    Friend WithEvents lblPeerGroupPricing As System.Windows.Forms.Label
    Friend WithEvents rdoMostRecent As System.Windows.Forms.RadioButton
    Friend WithEvents lblViewSelection As System.Windows.Forms.Label
    Friend WithEvents lblPeerGroup As System.Windows.Forms.Label
    Friend WithEvents bsFoodCategory As System.Windows.Forms.BindingSource
    Friend WithEvents bsProductContainer As System.Windows.Forms.BindingSource
    Friend WithEvents bsProduct As System.Windows.Forms.BindingSource
    Friend WithEvents bsPeerGroupPricing As System.Windows.Forms.BindingSource
    Friend WithEvents grdPeerGroupPricing As TALMEBEX.Infrastructure.Control.WICDataGridView
    Friend WithEvents rdoPeerGroupHistory As System.Windows.Forms.RadioButton
    Friend WithEvents chkPriceResend As System.Windows.Forms.CheckBox
    Friend WithEvents hlpHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents dtmEffectiveDate As TALMEBEX.Infrastructure.Control.DataGridViewDatePickerColumn
    Friend WithEvents cboPGNumber As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents txtPrice As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtStdDev As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtFactor As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtMaximumPrice As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnRemoveRecentGroup As System.Windows.Forms.Button

End Class
End Namespace
