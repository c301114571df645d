Namespace TALMEBEX.FoodManagement.Food
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UPCPeerGroupPricingView
#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UPCPeerGroupPricingView))
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.extBase = New TALMEBEX.Infrastructure.Control.WICExtender(Me.components)
        Me.rdoByDescription = New System.Windows.Forms.RadioButton
        Me.rdoByUPCNumber = New System.Windows.Forms.RadioButton
        Me.rdoIncludeActiveOnly = New System.Windows.Forms.RadioButton
        Me.rdoIncludeAll = New System.Windows.Forms.RadioButton
        Me.rdoIncludeInactiveOnly = New System.Windows.Forms.RadioButton
        Me.rdoPeerGroupHistory = New System.Windows.Forms.RadioButton
        Me.rdoMostRecent = New System.Windows.Forms.RadioButton
        Me.lblViewSelection = New System.Windows.Forms.Label
        Me.lblPeerGroup = New System.Windows.Forms.Label
        Me.lblPeerGroupPricing = New System.Windows.Forms.Label
        Me.lblUOM = New System.Windows.Forms.Label
        Me.lblUOMValue = New System.Windows.Forms.Label
        Me.bngTertiary = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.bsProductContainer = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsProduct = New System.Windows.Forms.BindingSource(Me.components)
        Me.ContainerNavigatorCountItem = New System.Windows.Forms.ToolStripLabel
        Me.lblContainerNavigatorLeft = New System.Windows.Forms.ToolStripLabel
        Me.cboContainerNavigator = New System.Windows.Forms.ToolStripComboBox
        Me.ContainerNavigatorMovePrevItem = New System.Windows.Forms.ToolStripButton
        Me.ContainerToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ContainerNavigatorPositionItem = New System.Windows.Forms.ToolStripTextBox
        Me.ContainerToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ContainerNavigatorMoveNextItem = New System.Windows.Forms.ToolStripButton
        Me.ContainerToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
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
        Me.grpView = New System.Windows.Forms.GroupBox
        Me.grpInclude = New System.Windows.Forms.GroupBox
        Me.cboPeerGroup = New TALMEBEX.Infrastructure.Control.WICComboBox
        Me.grdPeerGroupPricing = New TALMEBEX.Infrastructure.Control.WICDataGridView
        Me.dtmEffectiveDate = New TALMEBEX.Infrastructure.Control.DataGridViewDatePickerColumn
        Me.cboPGNumber = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.chkSubcatSet = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.txtPrice = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.txtStdDev = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.txtFactor = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.txtMaximumPrice = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.bsDetailProduct = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsPeerGroupPricing = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsFoodCategory = New System.Windows.Forms.BindingSource(Me.components)
        Me.grpGridView = New System.Windows.Forms.GroupBox
        Me.hlpHelp = New System.Windows.Forms.HelpProvider
        Me.btnRemoveRow = New System.Windows.Forms.Button
        Me.btnAddRowsForAllPeerGroups = New System.Windows.Forms.Button
        Me.btnAddRow = New System.Windows.Forms.Button
        Me.btnRemoveRecentGroup = New System.Windows.Forms.Button
        Me.pnlHeader.SuspendLayout()
        CType(Me.bngTertiary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.bngTertiary.SuspendLayout()
        CType(Me.bsProductContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsProduct, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bngSecondary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.bngSecondary.SuspendLayout()
        Me.grpView.SuspendLayout()
        Me.grpInclude.SuspendLayout()
        CType(Me.grdPeerGroupPricing, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsDetailProduct, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsPeerGroupPricing, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsFoodCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpGridView.SuspendLayout()
        Me.SuspendLayout()
        '
        'baseNavigatorUserControl
        '
        Me.baseNavigatorUserControl.BindingSource = Me.bsDetailProduct
        Me.baseNavigatorUserControl.Dock = System.Windows.Forms.DockStyle.None
        Me.baseNavigatorUserControl.Location = New System.Drawing.Point(0, 108)
        Me.baseNavigatorUserControl.NavigatorAddIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorAddIsUsed = True
        Me.baseNavigatorUserControl.NavigatorDeleteIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorDeleteIsUsed = True
        Me.baseNavigatorUserControl.NavigatorEditIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorEditIsUsed = True
        Me.baseNavigatorUserControl.NavigatorLabelText = "UPC/PLU Detail Product"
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
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Size = New System.Drawing.Size(800, 105)
        Me.pnlHeader.Controls.SetChildIndex(Me.bngPrimary, 0)
        Me.pnlHeader.Controls.SetChildIndex(Me.bngSecondary, 0)
        Me.pnlHeader.Controls.SetChildIndex(Me.bngTertiary, 0)
        '
        'lblmodifiedDate
        '
        Me.extBase.SetNeverResize(Me.lblmodifiedDate, False)
        Me.extBase.SetRequired(Me.lblmodifiedDate, False)
        Me.lblmodifiedDate.TabIndex = 10
        Me.lblmodifiedDate.UseMnemonic = False
        '
        'lblModifiedUser
        '
        Me.extBase.SetNeverResize(Me.lblModifiedUser, False)
        Me.extBase.SetRequired(Me.lblModifiedUser, False)
        Me.lblModifiedUser.TabIndex = 9
        Me.lblModifiedUser.UseMnemonic = False
        '
        'txtFocus
        '
        Me.extBase.SetCanBeNegative(Me.txtFocus, False)
        Me.extBase.SetIntegerLength(Me.txtFocus, CType(0, Byte))
        Me.extBase.SetValueType(Me.txtFocus, TALMEBEX.Infrastructure.Control.AcceptedType.STRING)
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
        'rdoPeerGroupHistory
        '
        Me.rdoPeerGroupHistory.AutoSize = True
        Me.rdoPeerGroupHistory.Location = New System.Drawing.Point(218, 13)
        Me.rdoPeerGroupHistory.Name = "rdoPeerGroupHistory"
        Me.rdoPeerGroupHistory.Size = New System.Drawing.Size(36, 17)
        Me.rdoPeerGroupHistory.TabIndex = 406
        Me.rdoPeerGroupHistory.TabStop = True
        Me.rdoPeerGroupHistory.Text = "All"
        Me.extBase.SetToggle(Me.rdoPeerGroupHistory, False)
        Me.rdoPeerGroupHistory.UseVisualStyleBackColor = True
        '
        'rdoMostRecent
        '
        Me.rdoMostRecent.AutoSize = True
        Me.rdoMostRecent.Location = New System.Drawing.Point(87, 13)
        Me.rdoMostRecent.Name = "rdoMostRecent"
        Me.rdoMostRecent.Size = New System.Drawing.Size(125, 17)
        Me.rdoMostRecent.TabIndex = 405
        Me.rdoMostRecent.TabStop = True
        Me.rdoMostRecent.Text = "Current As Of Today"
        Me.extBase.SetToggle(Me.rdoMostRecent, False)
        Me.rdoMostRecent.UseVisualStyleBackColor = True
        '
        'lblViewSelection
        '
        Me.lblViewSelection.AutoSize = True
        Me.lblViewSelection.Location = New System.Drawing.Point(6, 15)
        Me.lblViewSelection.Name = "lblViewSelection"
        Me.extBase.SetNeverResize(Me.lblViewSelection, False)
        Me.extBase.SetRequired(Me.lblViewSelection, False)
        Me.lblViewSelection.Size = New System.Drawing.Size(75, 13)
        Me.lblViewSelection.TabIndex = 404
        Me.lblViewSelection.Text = "View Selection"
        Me.lblViewSelection.UseMnemonic = False
        '
        'lblPeerGroup
        '
        Me.lblPeerGroup.AutoSize = True
        Me.lblPeerGroup.Location = New System.Drawing.Point(401, 15)
        Me.lblPeerGroup.Name = "lblPeerGroup"
        Me.extBase.SetNeverResize(Me.lblPeerGroup, False)
        Me.extBase.SetRequired(Me.lblPeerGroup, False)
        Me.lblPeerGroup.Size = New System.Drawing.Size(61, 13)
        Me.lblPeerGroup.TabIndex = 407
        Me.lblPeerGroup.Text = "Peer Group"
        Me.lblPeerGroup.UseMnemonic = False
        '
        'lblPeerGroupPricing
        '
        Me.lblPeerGroupPricing.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.lblPeerGroupPricing.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPeerGroupPricing.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeerGroupPricing.Location = New System.Drawing.Point(104, 258)
        Me.lblPeerGroupPricing.Name = "lblPeerGroupPricing"
        Me.extBase.SetNeverResize(Me.lblPeerGroupPricing, False)
        Me.extBase.SetRequired(Me.lblPeerGroupPricing, False)
        Me.lblPeerGroupPricing.Size = New System.Drawing.Size(657, 20)
        Me.lblPeerGroupPricing.TabIndex = 7
        Me.lblPeerGroupPricing.Text = "Peer Group Pricing"
        Me.lblPeerGroupPricing.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblPeerGroupPricing.UseMnemonic = False
        '
        'lblUOM
        '
        Me.lblUOM.Location = New System.Drawing.Point(5, 138)
        Me.lblUOM.Name = "lblUOM"
        Me.extBase.SetNeverResize(Me.lblUOM, False)
        Me.extBase.SetRequired(Me.lblUOM, False)
        Me.lblUOM.Size = New System.Drawing.Size(109, 13)
        Me.lblUOM.TabIndex = 0
        Me.lblUOM.Text = "Unit of Measure:"
        Me.lblUOM.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblUOM.UseMnemonic = False
        '
        'lblUOMValue
        '
        Me.lblUOMValue.Location = New System.Drawing.Point(120, 138)
        Me.lblUOMValue.Name = "lblUOMValue"
        Me.extBase.SetNeverResize(Me.lblUOMValue, False)
        Me.extBase.SetRequired(Me.lblUOMValue, False)
        Me.lblUOMValue.Size = New System.Drawing.Size(131, 13)
        Me.lblUOMValue.TabIndex = 403
        Me.lblUOMValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblUOMValue.UseMnemonic = False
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
        Me.bngTertiary.Location = New System.Drawing.Point(0, 55)
        Me.bngTertiary.MinimumSize = New System.Drawing.Size(800, 1)
        Me.bngTertiary.MoveFirstItem = Nothing
        Me.bngTertiary.MoveLastItem = Nothing
        Me.bngTertiary.MoveNextItem = Me.ContainerNavigatorMoveNextItem
        Me.bngTertiary.MovePreviousItem = Me.ContainerNavigatorMovePrevItem
        Me.bngTertiary.Name = "bngTertiary"
        Me.bngTertiary.PositionItem = Me.ContainerNavigatorPositionItem
        Me.bngTertiary.Size = New System.Drawing.Size(800, 25)
        Me.bngTertiary.TabIndex = 8
        Me.bngTertiary.Text = "BindingNavigator1"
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
        Me.bngSecondary.TabIndex = 7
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
        'grpView
        '
        Me.grpView.Controls.Add(Me.rdoByDescription)
        Me.grpView.Controls.Add(Me.rdoByUPCNumber)
        Me.grpView.Location = New System.Drawing.Point(97, 156)
        Me.grpView.Name = "grpView"
        Me.grpView.Size = New System.Drawing.Size(216, 50)
        Me.grpView.TabIndex = 1
        Me.grpView.TabStop = False
        Me.grpView.Text = "View"
        '
        'grpInclude
        '
        Me.grpInclude.Controls.Add(Me.rdoIncludeActiveOnly)
        Me.grpInclude.Controls.Add(Me.rdoIncludeAll)
        Me.grpInclude.Controls.Add(Me.rdoIncludeInactiveOnly)
        Me.grpInclude.Location = New System.Drawing.Point(337, 156)
        Me.grpInclude.Name = "grpInclude"
        Me.grpInclude.Size = New System.Drawing.Size(368, 50)
        Me.grpInclude.TabIndex = 2
        Me.grpInclude.TabStop = False
        Me.grpInclude.Text = "Include"
        '
        'cboPeerGroup
        '
        Me.cboPeerGroup.AllowNull = False
        Me.cboPeerGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPeerGroup.Location = New System.Drawing.Point(468, 11)
        Me.cboPeerGroup.MyActiveList = Nothing
        Me.cboPeerGroup.MyList = Nothing
        Me.cboPeerGroup.Name = "cboPeerGroup"
        Me.cboPeerGroup.ReadOnly = False
        Me.cboPeerGroup.Size = New System.Drawing.Size(91, 21)
        Me.cboPeerGroup.TabIndex = 408
        Me.cboPeerGroup.Type = TALMEBEX.Infrastructure.Control.AcceptedType.STRING
        '
        'grdPeerGroupPricing
        '
        Me.grdPeerGroupPricing.AddRowButton = Nothing
        Me.grdPeerGroupPricing.AllowUserToAddRows = False
        Me.grdPeerGroupPricing.AllowUserToDeleteRows = False
        Me.grdPeerGroupPricing.AllowUserToResizeColumns = False
        Me.grdPeerGroupPricing.AllowUserToResizeRows = False
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle13.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.Color.CadetBlue
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        Me.grdPeerGroupPricing.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle13
        Me.grdPeerGroupPricing.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.grdPeerGroupPricing.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdPeerGroupPricing.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.grdPeerGroupPricing.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdPeerGroupPricing.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dtmEffectiveDate, Me.cboPGNumber, Me.chkSubcatSet, Me.txtPrice, Me.txtStdDev, Me.txtFactor, Me.txtMaximumPrice})
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.CadetBlue
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdPeerGroupPricing.DefaultCellStyle = DataGridViewCellStyle5
        Me.grdPeerGroupPricing.EnableHeadersVisualStyles = False
        Me.grdPeerGroupPricing.Location = New System.Drawing.Point(104, 278)
        Me.grdPeerGroupPricing.MultiSelect = False
        Me.grdPeerGroupPricing.Name = "grdPeerGroupPricing"
        Me.grdPeerGroupPricing.RemoveRowButton = Nothing
        Me.grdPeerGroupPricing.RowEditing = -1
        Me.grdPeerGroupPricing.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdPeerGroupPricing.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.grdPeerGroupPricing.RowHeadersWidth = 21
        Me.grdPeerGroupPricing.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.CadetBlue
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        Me.grdPeerGroupPricing.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.grdPeerGroupPricing.RowValid = True
        Me.grdPeerGroupPricing.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grdPeerGroupPricing.Size = New System.Drawing.Size(657, 189)
        Me.grdPeerGroupPricing.TabIndex = 8
        '
        'dtmEffectiveDate
        '
        Me.dtmEffectiveDate.BindType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.BindTypes.NOTNULL
        Me.dtmEffectiveDate.CustomFormat = "MM/dd/yyyy"
        Me.dtmEffectiveDate.DataPropertyName = "EffectiveDtDate"
        Me.dtmEffectiveDate.DateType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.DateTypes.FUTURE
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.dtmEffectiveDate.DefaultCellStyle = DataGridViewCellStyle7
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
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.cboPGNumber.DefaultCellStyle = DataGridViewCellStyle8
        Me.cboPGNumber.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.cboPGNumber.HeaderText = "PG #"
        Me.cboPGNumber.Name = "cboPGNumber"
        Me.cboPGNumber.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.cboPGNumber.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.cboPGNumber.Width = 90
        '
        'chkSubcatSet
        '
        Me.chkSubcatSet.DataPropertyName = "SubCatLevelIn"
        Me.chkSubcatSet.HeaderText = "Subcat Set"
        Me.chkSubcatSet.Name = "chkSubcatSet"
        Me.chkSubcatSet.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.chkSubcatSet.Width = 75
        '
        'txtPrice
        '
        Me.txtPrice.DataPropertyName = "FormattedPriceAmt"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.txtPrice.DefaultCellStyle = DataGridViewCellStyle3
        Me.txtPrice.HeaderText = "Price"
        Me.txtPrice.MaxInputLength = 10
        Me.txtPrice.Name = "txtPrice"
        Me.txtPrice.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.txtPrice.Width = 80
        '
        'txtStdDev
        '
        Me.txtStdDev.DataPropertyName = "FormattedStandardDeviation"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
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
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.txtFactor.DefaultCellStyle = DataGridViewCellStyle4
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
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.txtMaximumPrice.DefaultCellStyle = DataGridViewCellStyle10
        Me.txtMaximumPrice.HeaderText = "Max. Price"
        Me.txtMaximumPrice.MinimumWidth = 60
        Me.txtMaximumPrice.Name = "txtMaximumPrice"
        Me.txtMaximumPrice.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'bsDetailProduct
        '
        Me.bsDetailProduct.AllowNew = False
        Me.bsDetailProduct.DataMember = "cDetailActiveProductList"
        Me.bsDetailProduct.DataSource = Me.bsProductContainer
        Me.bsDetailProduct.Filter = ""
        '
        'bsPeerGroupPricing
        '
        Me.bsPeerGroupPricing.AllowNew = True
        Me.bsPeerGroupPricing.DataMember = "cDetailProductPeerGroupList"
        Me.bsPeerGroupPricing.DataSource = Me.bsDetailProduct
        '
        'bsFoodCategory
        '
        Me.bsFoodCategory.AllowNew = False
        Me.bsFoodCategory.DataMember = "cFoodCategoryList"
        Me.bsFoodCategory.DataSource = GetType(TALMEBEX.FoodManagement.Food.Interface.BusinessEntities.cFoodDatasetEntity)
        '
        'grpGridView
        '
        Me.grpGridView.Controls.Add(Me.lblViewSelection)
        Me.grpGridView.Controls.Add(Me.rdoMostRecent)
        Me.grpGridView.Controls.Add(Me.rdoPeerGroupHistory)
        Me.grpGridView.Controls.Add(Me.cboPeerGroup)
        Me.grpGridView.Controls.Add(Me.lblPeerGroup)
        Me.grpGridView.Location = New System.Drawing.Point(97, 219)
        Me.grpGridView.Name = "grpGridView"
        Me.grpGridView.Size = New System.Drawing.Size(602, 36)
        Me.grpGridView.TabIndex = 3
        Me.grpGridView.TabStop = False
        '
        'hlpHelp
        '
        Me.hlpHelp.HelpNamespace = "TALMEBEX_Help.chm"
        '
        'btnRemoveRow
        '
        Me.btnRemoveRow.Location = New System.Drawing.Point(15, 283)
        Me.btnRemoveRow.Name = "btnRemoveRow"
        Me.btnRemoveRow.Size = New System.Drawing.Size(83, 21)
        Me.btnRemoveRow.TabIndex = 5
        Me.btnRemoveRow.Text = "&Remove Row"
        Me.btnRemoveRow.UseVisualStyleBackColor = True
        '
        'btnAddRowsForAllPeerGroups
        '
        Me.btnAddRowsForAllPeerGroups.Location = New System.Drawing.Point(15, 318)
        Me.btnAddRowsForAllPeerGroups.Name = "btnAddRowsForAllPeerGroups"
        Me.btnAddRowsForAllPeerGroups.Size = New System.Drawing.Size(83, 48)
        Me.btnAddRowsForAllPeerGroups.TabIndex = 6
        Me.btnAddRowsForAllPeerGroups.Text = "Add R&ows for All Peer Groups"
        Me.btnAddRowsForAllPeerGroups.UseVisualStyleBackColor = True
        '
        'btnAddRow
        '
        Me.btnAddRow.Location = New System.Drawing.Point(15, 257)
        Me.btnAddRow.Name = "btnAddRow"
        Me.btnAddRow.Size = New System.Drawing.Size(83, 21)
        Me.btnAddRow.TabIndex = 4
        Me.btnAddRow.Text = "&Add Row"
        Me.btnAddRow.UseVisualStyleBackColor = True
        '
        'btnRemoveRecentGroup
        '
        Me.btnRemoveRecentGroup.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Enabled", Me.bsDetailProduct, "EnableRemoveGroup", True))
        Me.btnRemoveRecentGroup.Location = New System.Drawing.Point(15, 372)
        Me.btnRemoveRecentGroup.Name = "btnRemoveRecentGroup"
        Me.btnRemoveRecentGroup.Size = New System.Drawing.Size(83, 48)
        Me.btnRemoveRecentGroup.TabIndex = 404
        Me.btnRemoveRecentGroup.Text = "Remove Recen&t for All Peer Groups"
        Me.btnRemoveRecentGroup.UseVisualStyleBackColor = True
        '
        'UPCPeerGroupPricingView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.btnRemoveRecentGroup)
        Me.Controls.Add(Me.btnRemoveRow)
        Me.Controls.Add(Me.btnAddRowsForAllPeerGroups)
        Me.Controls.Add(Me.btnAddRow)
        Me.Controls.Add(Me.lblUOMValue)
        Me.Controls.Add(Me.lblUOM)
        Me.Controls.Add(Me.grpGridView)
        Me.Controls.Add(Me.grdPeerGroupPricing)
        Me.Controls.Add(Me.lblPeerGroupPricing)
        Me.Controls.Add(Me.grpView)
        Me.Controls.Add(Me.grpInclude)
        Me.HeaderText = "Peer Group Pricing"
        Me.hlpHelp.SetHelpKeyword(Me, "/Food_Management_Panels/UPC_PLU_Detail_Products_Peer_Group_Pricing_Panel.htm")
        Me.hlpHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Name = "UPCPeerGroupPricingView"
        Me.hlpHelp.SetShowHelp(Me, True)
        Me.ViewName = "UPC Detail Products Peer Group Pricing"
        Me.Controls.SetChildIndex(Me.baseNavigatorUserControl, 0)
        Me.Controls.SetChildIndex(Me.pnlHeader, 0)
        Me.Controls.SetChildIndex(Me.lblmodifiedDate, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedUser, 0)
        Me.Controls.SetChildIndex(Me.txtFocus, 0)
        Me.Controls.SetChildIndex(Me.grpInclude, 0)
        Me.Controls.SetChildIndex(Me.grpView, 0)
        Me.Controls.SetChildIndex(Me.lblPeerGroupPricing, 0)
        Me.Controls.SetChildIndex(Me.grdPeerGroupPricing, 0)
        Me.Controls.SetChildIndex(Me.grpGridView, 0)
        Me.Controls.SetChildIndex(Me.lblUOM, 0)
        Me.Controls.SetChildIndex(Me.lblUOMValue, 0)
        Me.Controls.SetChildIndex(Me.btnAddRow, 0)
        Me.Controls.SetChildIndex(Me.btnAddRowsForAllPeerGroups, 0)
        Me.Controls.SetChildIndex(Me.btnRemoveRow, 0)
        Me.Controls.SetChildIndex(Me.btnRemoveRecentGroup, 0)
        Me.pnlHeader.ResumeLayout(False)
        CType(Me.bngTertiary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.bngTertiary.ResumeLayout(False)
        Me.bngTertiary.PerformLayout()
        CType(Me.bsProductContainer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsProduct, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bngSecondary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.bngSecondary.ResumeLayout(False)
        Me.bngSecondary.PerformLayout()
        Me.grpView.ResumeLayout(False)
        Me.grpView.PerformLayout()
        Me.grpInclude.ResumeLayout(False)
        Me.grpInclude.PerformLayout()
        CType(Me.grdPeerGroupPricing, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsDetailProduct, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsPeerGroupPricing, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsFoodCategory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpGridView.ResumeLayout(False)
        Me.grpGridView.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents extBase As TALMEBEX.Infrastructure.Control.WICExtender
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
    Friend WithEvents grpView As System.Windows.Forms.GroupBox
    Friend WithEvents rdoByDescription As System.Windows.Forms.RadioButton
    Friend WithEvents rdoByUPCNumber As System.Windows.Forms.RadioButton
    Friend WithEvents grpInclude As System.Windows.Forms.GroupBox
    Friend WithEvents rdoIncludeActiveOnly As System.Windows.Forms.RadioButton
    Friend WithEvents rdoIncludeAll As System.Windows.Forms.RadioButton
    Friend WithEvents rdoIncludeInactiveOnly As System.Windows.Forms.RadioButton
    Friend WithEvents cboPeerGroup As TALMEBEX.Infrastructure.Control.WICComboBox
    Friend WithEvents rdoPeerGroupHistory As System.Windows.Forms.RadioButton
    Friend WithEvents rdoMostRecent As System.Windows.Forms.RadioButton
    Friend WithEvents lblViewSelection As System.Windows.Forms.Label
    Friend WithEvents lblPeerGroup As System.Windows.Forms.Label
    Friend WithEvents lblPeerGroupPricing As System.Windows.Forms.Label
    Friend WithEvents grdPeerGroupPricing As TALMEBEX.Infrastructure.Control.WICDataGridView
    Friend WithEvents bsFoodCategory As System.Windows.Forms.BindingSource
    Friend WithEvents bsProductContainer As System.Windows.Forms.BindingSource
    Friend WithEvents bsProduct As System.Windows.Forms.BindingSource
    Friend WithEvents bsDetailProduct As System.Windows.Forms.BindingSource
    Friend WithEvents bsPeerGroupPricing As System.Windows.Forms.BindingSource
    Friend WithEvents grpGridView As System.Windows.Forms.GroupBox
    Friend WithEvents lblUOM As System.Windows.Forms.Label
    Friend WithEvents lblUOMValue As System.Windows.Forms.Label
    Friend WithEvents hlpHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents btnRemoveRow As System.Windows.Forms.Button
    Friend WithEvents btnAddRowsForAllPeerGroups As System.Windows.Forms.Button
    Friend WithEvents btnAddRow As System.Windows.Forms.Button
    Friend WithEvents dtmEffectiveDate As TALMEBEX.Infrastructure.Control.DataGridViewDatePickerColumn
    Friend WithEvents cboPGNumber As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents chkSubcatSet As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents txtPrice As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtStdDev As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtFactor As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtMaximumPrice As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnRemoveRecentGroup As System.Windows.Forms.Button
#End Region
End Class
End Namespace
