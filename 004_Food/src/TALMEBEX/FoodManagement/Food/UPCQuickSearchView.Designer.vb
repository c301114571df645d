Namespace TALMEBEX.FoodManagement.Food
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UPCQuickSearchView
    Inherits TALMEBEX.Infrastructure.Layout.BaseClass_Form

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
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.extBase = New TALMEBEX.Infrastructure.Control.WICExtender(Me.components)
        Me.txtUPCNumber = New System.Windows.Forms.TextBox()
        Me.lblSearchField = New System.Windows.Forms.Label()
        Me.lblResults = New System.Windows.Forms.Label()
        Me.rdoUPC = New System.Windows.Forms.RadioButton()
        Me.rdoDescription = New System.Windows.Forms.RadioButton()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.hlpHelp = New System.Windows.Forms.HelpProvider()
        Me.grpSearchType = New System.Windows.Forms.GroupBox()
        Me.grdResults = New TALMEBEX.Infrastructure.Control.WICDataGridView()
        Me.bsUPCSearch = New System.Windows.Forms.BindingSource(Me.components)
        Me.colUPC = New System.Windows.Forms.DataGridViewLinkColumn()
        Me.colUPCE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCategory = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSubcategory = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEffDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEnddate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUOM = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.grpSearchType.SuspendLayout()
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsUPCSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'extBase
        '
        Me.extBase.SetNeverResize(Me.lblmodifiedDate, False)
        Me.extBase.SetRequired(Me.lblmodifiedDate, False)
        '
        'BaseClass_Form
        '
        Me.lblmodifiedDate.TabIndex = 5
        Me.lblmodifiedDate.UseMnemonic = False
        '
        'extBase
        '
        Me.extBase.SetNeverResize(Me.lblModifiedUser, False)
        Me.extBase.SetRequired(Me.lblModifiedUser, False)
        '
        'BaseClass_Form
        '
        Me.lblModifiedUser.TabIndex = 4
        Me.lblModifiedUser.UseMnemonic = False
        '
        'extBase
        '
        Me.extBase.SetCanBeNegative(Me.txtFocus, False)
        Me.extBase.SetIntegerLength(Me.txtFocus, CType(0, Byte))
        '
        'BaseClass_Form
        '
        Me.txtFocus.TabIndex = 2
        Me.extBase.SetValueType(Me.txtFocus, TALMEBEX.Infrastructure.Control.AcceptedType.UserDefined)
        '
        'txtUPCNumber
        '
        Me.extBase.SetCanBeNegative(Me.txtUPCNumber, False)
        Me.extBase.SetIntegerLength(Me.txtUPCNumber, CType(0, Byte))
        Me.txtUPCNumber.Location = New System.Drawing.Point(139, 67)
        Me.txtUPCNumber.MaxLength = 16
        Me.txtUPCNumber.Name = "txtUPCNumber"
        Me.txtUPCNumber.Size = New System.Drawing.Size(134, 20)
        Me.txtUPCNumber.TabIndex = 1
        Me.extBase.SetValueType(Me.txtUPCNumber, TALMEBEX.Infrastructure.Control.AcceptedType.UserDefined)
        '
        'lblSearchField
        '
        Me.lblSearchField.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblSearchField.Location = New System.Drawing.Point(23, 70)
        Me.lblSearchField.Name = "lblSearchField"
        Me.extBase.SetNeverResize(Me.lblSearchField, False)
        Me.extBase.SetRequired(Me.lblSearchField, False)
        Me.lblSearchField.Size = New System.Drawing.Size(110, 13)
        Me.lblSearchField.TabIndex = 0
        Me.lblSearchField.Text = "UPC/PLU Number"
        Me.lblSearchField.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblSearchField.UseMnemonic = False
        '
        'lblResults
        '
        Me.lblResults.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.lblResults.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblResults.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResults.Location = New System.Drawing.Point(9, 173)
        Me.lblResults.Name = "lblResults"
        Me.extBase.SetNeverResize(Me.lblResults, False)
        Me.extBase.SetRequired(Me.lblResults, False)
        Me.lblResults.Size = New System.Drawing.Size(783, 20)
        Me.lblResults.TabIndex = 2
        Me.lblResults.Text = "Search Results"
        Me.lblResults.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblResults.UseMnemonic = False
        '
        'rdoUPC
        '
        Me.rdoUPC.AutoSize = True
        Me.rdoUPC.Checked = True
        Me.rdoUPC.Location = New System.Drawing.Point(38, 30)
        Me.rdoUPC.Name = "rdoUPC"
        Me.rdoUPC.Size = New System.Drawing.Size(113, 17)
        Me.rdoUPC.TabIndex = 0
        Me.rdoUPC.TabStop = True
        Me.rdoUPC.Text = "UPC/PLU Number"
        Me.extBase.SetToggle(Me.rdoUPC, False)
        Me.rdoUPC.UseVisualStyleBackColor = True
        '
        'rdoDescription
        '
        Me.rdoDescription.AutoSize = True
        Me.rdoDescription.Location = New System.Drawing.Point(171, 30)
        Me.rdoDescription.Name = "rdoDescription"
        Me.rdoDescription.Size = New System.Drawing.Size(78, 17)
        Me.rdoDescription.TabIndex = 1
        Me.rdoDescription.Text = "Description"
        Me.extBase.SetToggle(Me.rdoDescription, False)
        Me.rdoDescription.UseVisualStyleBackColor = True
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(521, 127)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(75, 23)
        Me.btnSearch.TabIndex = 1
        Me.btnSearch.Text = "&Search"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'hlpHelp
        '
        Me.hlpHelp.HelpNamespace = "TALMEBEX_Help.chm"
        '
        'grpSearchType
        '
        Me.grpSearchType.Controls.Add(Me.rdoDescription)
        Me.grpSearchType.Controls.Add(Me.rdoUPC)
        Me.grpSearchType.Controls.Add(Me.txtUPCNumber)
        Me.grpSearchType.Controls.Add(Me.lblSearchField)
        Me.grpSearchType.Location = New System.Drawing.Point(205, 47)
        Me.grpSearchType.Name = "grpSearchType"
        Me.grpSearchType.Size = New System.Drawing.Size(283, 103)
        Me.grpSearchType.TabIndex = 0
        Me.grpSearchType.TabStop = False
        Me.grpSearchType.Text = "Search By"
        '
        'grdResults
        '
        Me.grdResults.AddRowButton = Nothing
        Me.grdResults.AllowUserToAddRows = False
        Me.grdResults.AllowUserToDeleteRows = False
        Me.grdResults.AllowUserToResizeColumns = False
        Me.grdResults.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.CadetBlue
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        Me.grdResults.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.grdResults.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.grdResults.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdResults.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.grdResults.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdResults.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colUPC, Me.colUPCE, Me.colCategory, Me.colSubcategory, Me.colDescription, Me.colEffDate, Me.colEnddate, Me.colUOM})
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.Color.CadetBlue
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdResults.DefaultCellStyle = DataGridViewCellStyle8
        Me.grdResults.EnableHeadersVisualStyles = False
        Me.grdResults.Location = New System.Drawing.Point(9, 193)
        Me.grdResults.MultiSelect = False
        Me.grdResults.Name = "grdResults"
        Me.grdResults.ReadOnly = True
        Me.grdResults.RemoveRowButton = Nothing
        Me.grdResults.RowEditing = -1
        Me.grdResults.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdResults.RowHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.grdResults.RowHeadersWidth = 21
        Me.grdResults.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle10.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.Color.CadetBlue
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        Me.grdResults.RowsDefaultCellStyle = DataGridViewCellStyle10
        Me.grdResults.RowValid = True
        Me.grdResults.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grdResults.Size = New System.Drawing.Size(783, 264)
        Me.grdResults.TabIndex = 3
        '
        'bsUPCSearch
        '
        Me.bsUPCSearch.DataMember = "cUPCSearchResultList"
        Me.bsUPCSearch.DataSource = GetType(TALMEBEX.FoodManagement.Food.Interface.BusinessEntities.cUPCSearchDatasetEntity)
        '
        'colUPC
        '
        Me.colUPC.DataPropertyName = "UPC"
        Me.colUPC.Frozen = True
        Me.colUPC.HeaderText = "UPC/PLU"
        Me.colUPC.Name = "colUPC"
        Me.colUPC.ReadOnly = True
        Me.colUPC.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colUPC.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colUPC.Width = 95
        '
        'colUPCE
        '
        Me.colUPCE.DataPropertyName = "UPCE"
        Me.colUPCE.HeaderText = "UPC-E"
        Me.colUPCE.Name = "colUPCE"
        Me.colUPCE.ReadOnly = True
        Me.colUPCE.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colUPCE.Width = 55
        '
        'colCategory
        '
        Me.colCategory.DataPropertyName = "Category"
        Me.colCategory.HeaderText = "Category"
        Me.colCategory.Name = "colCategory"
        Me.colCategory.ReadOnly = True
        Me.colCategory.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colCategory.Width = 110
        '
        'colSubcategory
        '
        Me.colSubcategory.DataPropertyName = "Subcategory"
        Me.colSubcategory.HeaderText = "Subcategory"
        Me.colSubcategory.Name = "colSubcategory"
        Me.colSubcategory.ReadOnly = True
        Me.colSubcategory.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colSubcategory.Width = 130
        '
        'colDescription
        '
        Me.colDescription.DataPropertyName = "Description"
        Me.colDescription.HeaderText = "Description"
        Me.colDescription.Name = "colDescription"
        Me.colDescription.ReadOnly = True
        Me.colDescription.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colDescription.Width = 150
        '
        'colEffDate
        '
        Me.colEffDate.DataPropertyName = "EffectiveDtDate"
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colEffDate.DefaultCellStyle = DataGridViewCellStyle11
        Me.colEffDate.HeaderText = "Effective Date"
        Me.colEffDate.Name = "colEffDate"
        Me.colEffDate.ReadOnly = True
        Me.colEffDate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'colEnddate
        '
        Me.colEnddate.DataPropertyName = "EndDtDate"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colEnddate.DefaultCellStyle = DataGridViewCellStyle12
        Me.colEnddate.HeaderText = "End Date"
        Me.colEnddate.Name = "colEnddate"
        Me.colEnddate.ReadOnly = True
        Me.colEnddate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colEnddate.Width = 70
        '
        'colUOM
        '
        Me.colUOM.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colUOM.DataPropertyName = "UnitofMeasureCd"
        Me.colUOM.HeaderText = "UOM"
        Me.colUOM.Name = "colUOM"
        Me.colUOM.ReadOnly = True
        '
        'UPCQuickSearchView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.lblResults)
        Me.Controls.Add(Me.grdResults)
        Me.Controls.Add(Me.grpSearchType)
        Me.Controls.Add(Me.btnSearch)
        Me.HeaderText = "UPC/PLU Quick Search"
        Me.hlpHelp.SetHelpKeyword(Me, "/Food_Management_Panels/UPC_PLU_Quick_Search_Panel.htm")
        Me.hlpHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.KeyPreview = True
        Me.Name = "UPCQuickSearchView"
        Me.hlpHelp.SetShowHelp(Me, True)
        Me.ViewName = "UPC Detail Products Details"
        Me.Controls.SetChildIndex(Me.lblmodifiedDate, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedUser, 0)
        Me.Controls.SetChildIndex(Me.txtFocus, 0)
        Me.Controls.SetChildIndex(Me.btnSearch, 0)
        Me.Controls.SetChildIndex(Me.grpSearchType, 0)
        Me.Controls.SetChildIndex(Me.grdResults, 0)
        Me.Controls.SetChildIndex(Me.lblResults, 0)
        Me.grpSearchType.ResumeLayout(False)
        Me.grpSearchType.PerformLayout()
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsUPCSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents extBase As TALMEBEX.Infrastructure.Control.WICExtender
    Friend WithEvents txtUPCNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchField As System.Windows.Forms.Label
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents hlpHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents grpSearchType As System.Windows.Forms.GroupBox
    Friend WithEvents rdoUPC As System.Windows.Forms.RadioButton
    Friend WithEvents rdoDescription As System.Windows.Forms.RadioButton
    Friend WithEvents grdResults As TALMEBEX.Infrastructure.Control.WICDataGridView
    Friend WithEvents lblResults As System.Windows.Forms.Label
    Friend WithEvents bsUPCSearch As System.Windows.Forms.BindingSource
    Friend WithEvents colUPC As System.Windows.Forms.DataGridViewLinkColumn
    Friend WithEvents colUPCE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCategory As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSubcategory As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDescription As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEffDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEnddate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUOM As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
End Namespace
