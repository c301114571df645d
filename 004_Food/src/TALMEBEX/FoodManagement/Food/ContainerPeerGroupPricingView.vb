' Windows Forms view for editing the peer group prices of food containers, driven by a presenter
' injected through the Presenter property. Four chained binding sources lead from food category to
' product to container to that container's peer group price records. The grid normally shows a
' filtered copy of the container's price list, which FilterValues rebuilds from the peer group
' combo and the most-recent/history radio buttons. Additions, edits and removals pass through
' DirectValidationAndNavigation, which asks the presenter to validate and then locks or unlocks
' navigation and buttons from the result. BindData must run before filtering does anything, and
' _enableCurrentChange keeps the change handlers quiet while positions are restored.
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.WICExtensions
Imports TALMEBEX.Infrastructure.Control
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.ObjectBuilder
Namespace TALMEBEX.FoodManagement.Food
<SmartPart()> _
Public Class ContainerPeerGroupPricingView
    Inherits TALMEBEX.Infrastructure.Layout.BaseClass_HeaderNavigator_Form
    Implements IContainerPeerGroupView

#Region " Class Variables"
    ''' <summary>
    ''' Set once through the Presenter property; almost every method here dereferences it, so the
    ''' form cannot work before injection.
    ''' </summary>
    Private _presenter As ContainerPeerGroupPricingViewPresenter = Nothing
    ''' <summary>
    ''' Peer group ID read by OnAddingNewPGPricing when it builds the new row, so it must be set
    ''' before each bsPeerGroupPricing.AddNew call. Guid.Empty produces a row with no peer group.
    ''' </summary>
    Private _newPG_ID As Guid
    ''' <summary>
    ''' Starts False, so OnCurrentChanged and OnDetailListChanged do nothing until one of the
    ''' positional BindData overloads finishes. Those overloads also clear it while they move
    ''' positions, so the handlers never filter against half-restored positions.
    ''' </summary>
    Private _enableCurrentChange As Boolean
    ''' <summary>
    ''' Set at the end of BindData(); FilterValues exits early while it is False.
    ''' </summary>
    Private _bound As Boolean = False
    ''' <summary>
    ''' True only during the bulk add and bulk remove handlers, and passed to the presenter's
    ''' DoFullValidation. Both handlers reset it before their final validation.
    ''' </summary>
    Private _groupValidation As Boolean = False
#End Region

#Region " Grid Constants "

    ''' <summary>
    ''' Column indexes in grdPeerGroupPricing, used to choose the input rules in
    ''' OnEditingControlShowing and to hide the StandardDev column in FormatInitialView. Index 0 is
    ''' not listed, so reordering the designer columns means updating these values.
    ''' </summary>
    Private Enum GridColumn
        PeerGroup = 1
        Price = 2
        StandardDev = 3
        Factor = 4
    End Enum

#End Region

#Region "Constructors"

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        KeepDataMember(Me.bsFoodCategory, "cFoodCategoryList")
        KeepDataMember(Me.bsProduct, "cProductList")
        KeepDataMember(Me.bsProductContainer, "cProdContainerList")
        KeepDataMember(Me.bsPeerGroupPricing, "cContainerPeerGroupList")

        ' Add any initialization after the InitializeComponent() call.
        Me.TopLevel = False

        Me.baseNavigatorUserControl.NavigatorDeleteIsUsed = False 'logic added in individual screens to enable/disable delete button 
        Me.baseNavigatorUserControl.NavigatorEditIsUsed = False 'logic added in individual screens to enable/disable edit button
        Me.baseNavigatorUserControl.NavigatorAddIsUsed = False 'logic added in individual screens to enable/disable add button
    End Sub

#End Region

#Region " Enhanced Properties "
   
    ''' <summary>
    ''' ObjectBuilder creates a new presenter and passes it in here. The setter also gives the
    ''' presenter its back-reference to this view.
    ''' </summary>
    <CreateNew()> _
    Public WriteOnly Property Presenter() As ContainerPeerGroupPricingViewPresenter
        Set(ByVal Value As ContainerPeerGroupPricingViewPresenter)
            _presenter = Value
            _presenter.View = Me
        End Set
    End Property

#End Region

#Region "Properties"

    ''' <summary>
    ''' Casts Current directly, so it returns Nothing when the category source has no current item.
    ''' </summary>
    Friend ReadOnly Property CurrentBoundCategory() As cFoodCategory Implements IContainerPeerGroupView.CurrentBoundCategory
        Get
            Return CType(bsFoodCategory.Current, cFoodCategory)
        End Get
    End Property
    Friend ReadOnly Property CurrentBoundSubcategory() As cProduct Implements IContainerPeerGroupView.CurrentBoundSubcategory
        Get
            Return CType(bsProduct.Current, cProduct)
        End Get
    End Property
    ''' <summary>
    ''' Returns Nothing both when there is no current container and after PrepareToClose has
    ''' released bsProductContainer.
    ''' </summary>
    Friend ReadOnly Property CurrentBoundItem() As cProdContainer Implements IContainerPeerGroupView.CurrentBoundItem
        Get
            Dim currentItem As cProdContainer = Nothing
            If Not bsProductContainer Is Nothing Then
                If Not bsProductContainer.Current Is Nothing Then
                    currentItem = CType(bsProductContainer.Current, cProdContainer)
                End If
            End If
            Return currentItem
        End Get
    End Property

    ''' <summary>
    ''' The price record under the grid's current row. The add handlers use it to decide whether a
    ''' pending edit must be validated before new rows are appended.
    ''' </summary>
    Friend ReadOnly Property CurrentBoundContainerPeerGroup() As cContainerPeerGroup
        Get
            Dim currentItem As cContainerPeerGroup = Nothing
            If Not bsPeerGroupPricing Is Nothing Then
                If Not bsPeerGroupPricing.Current Is Nothing Then
                    currentItem = CType(bsPeerGroupPricing.Current, cContainerPeerGroup)
                End If
            End If
            Return currentItem
        End Get
    End Property

#End Region

#Region "Base Form Events"
    ''' <summary>
    ''' The presenter is readied first. Checking rdoMostRecent then fires its CheckedChanged
    ''' handler, whose FilterValues call does nothing until BindData has run. FormatInitialView
    ''' comes last because it reads the presenter's pricing and delivery types.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        _presenter.OnViewReady()
        Me.rdoMostRecent.Checked = True
        MyBase.OnLoad(e)
        FormatInitialView()
    End Sub
    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        ' With no access object returned, add, edit and delete are all denied.
        Dim access As IUnitAccess = _presenter.SetSecurity(Me.ViewName)
        If access IsNot Nothing Then
            _canAdd = access.CanAdd
            _canEdit = access.CanEdit
            _canDelete = access.CanDelete
        Else
            _canAdd = False
            _canEdit = False
            _canDelete = False
        End If
        ' FilterValues(True) below sets button states from these flags, so the flags must be
        ' assigned first.
        grdPeerGroupPricing.SetSecurity(_canAdd, _canEdit, _canDelete)
        ' FilterValues, called just below, enables both controls again when _canAdd is True, so
        ' they stay off only when add is also denied.
        If Not _canEdit Then
            chkPriceResend.Enabled = False
            btnAddRowsForAllPeerGroups.Enabled = False
        End If
        Me.FilterValues(True)

        MyBase.OnShown(e)
    End Sub
    ''' <summary>
    ''' Left empty, so calls to MakeReadOnly change nothing on this form. Read-only state comes from
    ''' FilterValues and DirectValidationAndNavigation.
    ''' </summary>
    Protected Overrides Sub MakeReadOnly(ByVal value As Boolean)
    End Sub
#End Region

#Region "Implemented Interface - IContainerPeerGroupView"

#Region "Methods"
    Public Sub SetFocus() Implements IContainerPeerGroupView.SetFocus
        ' The add handlers call this first, so any grid cell being edited loses focus before rows
        ' are appended.
        txtFocus.Focus()
    End Sub
    ''' <summary>
    ''' Links the category, product and container sources and the combo boxes. It does not give
    ''' bsPeerGroupPricing a list; FilterValues does that. Setting _bound last keeps FilterValues
    ''' inactive until binding is complete.
    ''' </summary>
    Public Sub BindData() Implements IContainerPeerGroupView.BindData

        'Assign primary data to datasource
        bsFoodCategory.DataSource = _presenter.Data
        'link other tables to their parent
        bsProduct.DataSource = Me.bsFoodCategory
        ' Each source takes its parent source as DataSource, so moving a parent's Position changes
        ' the list of the child beneath it.
        bsProductContainer.DataSource = Me.bsProduct

        'Set up primary drop down menus (category and item)
        Me.bngPrimary.DisplayMember = "CategoryDisplayNumberAndName"
        Me.bngPrimary.ValueMember = "FoodCategoryID"

        'Setup secondary drop down menu (item) and drop down combo on grid
        cboSubcategoryNavigator.ComboBox.DisplayMember = "SubcategoryDisplayNumber"
        cboSubcategoryNavigator.ComboBox.ValueMember = "ID"
        cboSubcategoryNavigator.ComboBox.DataSource = Me.bsProduct

        MyBase.NavigatorControl.DisplayMember = "FIDc"
        MyBase.NavigatorControl.ValueMember = "ID"

        ' Old bindings are cleared because the positional overloads call this method again on
        ' every rebind.
        cboPeerGroup.DataBindings.Clear()
        cboPeerGroup.ValueMember = "ID"
        cboPeerGroup.DisplayMember = "DisplayPeerGroupNumber"
        cboPeerGroup.DataSource = _presenter.PeerGroups

        'Populate Peer Group Combo part in data grid
        cboPGNumber.ValueMember = "ID"
        cboPGNumber.DisplayMember = "DisplayPeerGroupNumber"
        cboPGNumber.DataSource = _presenter.PeerGroups

        'Set the percent maximum price or std deviation max price in the grid
        If _presenter.FoodPricingStateType.IsEqual("PCT") Then
            txtMaximumPrice.DataPropertyName = "PctMaxPrice"
        ElseIf _presenter.FoodPricingStateType.IsEqual("SD") Then
            txtMaximumPrice.DataPropertyName = "StdDevMaxPrice"
        End If

        Me.grdPeerGroupPricing.DataSource = bsPeerGroupPricing

        _bound = True

    End Sub
    ''' <summary>
    ''' Restores saved positions, such as the RecPos values recorded by PrepareToClose or
    ''' OnCurrentChanged. The order matters: category, then subcategory, then container, because
    ''' each child list depends on its parent's current item. Handlers stay disabled until one final
    ''' FilterValues and mod-date refresh have run.
    ''' </summary>
    Public Sub BindData(ByVal posCtg As Integer, ByVal posSubctg As Integer, ByVal posContainer As Integer) Implements IContainerPeerGroupView.BindData
        _enableCurrentChange = False
        Me.BindData()
        'hold the current position in the category level
        Me.bsFoodCategory.Position = posCtg

        'hold the current position in the subcategory level
        Me.bsProduct.Position = posSubctg

        Me.bsProductContainer.Position = posContainer
        Me.FilterValues(True)

        'update the mod date and user numbers
        Me.PopulateModDateAndUser()

        _enableCurrentChange = True
    End Sub

    ''' <summary>
    ''' Used after a save. It keeps the category position, rebinds, and selects the product that
    ''' owns the container whose ID equals lastID.
    ''' </summary>
    Public Sub BindData(ByVal lastID As Guid) Implements IContainerPeerGroupView.BindData
        _enableCurrentChange = False
        Dim posCtg As Integer = Me.bsFoodCategory.Position
        Me.BindData()
        Me.bsFoodCategory.Position = posCtg
        MyBase.NavigatorControl.ResetCurrent()
        MyBase.NavigatorControl.EnableNavigation = True
        Dim selSub As cProduct = Nothing
        'set the node to the last one created.
        For j As Integer = 0 To Me.bsProduct.Count - 1
            selSub = CType(Me.bsProduct(j), cProduct)
            For Each existingItem As cProdContainer In selSub.cProdContainerList
                If existingItem.ID = lastID Then
                    Me.bsProduct.Position = j
                End If
            Next
        Next

        Me.FilterValues(True)

        'update the mod date and user numbers
        Me.PopulateModDateAndUser()
        _enableCurrentChange = True
    End Sub

    Private Sub PrepareToSave() Implements IContainerPeerGroupView.PrepareToSave
        ' The grid is detached while the presenter saves. FilterValues reattaches it to
        ' bsPeerGroupPricing.
        Me.grdPeerGroupPricing.DataSource = Nothing
    End Sub
    Private Sub PrepareToClose() Implements IContainerPeerGroupView.PrepareToClose
        ' Positions are stored in the presenter first so BindData(posCtg, posSubctg, posContainer)
        ' can restore them later. The sources are then silenced and dropped from the price level
        ' up to the category level, so CurrentBoundItem and CurrentBoundContainerPeerGroup return
        ' Nothing afterwards.
        _presenter.RecPosCategory = bsFoodCategory.Position
        _presenter.RecPosSubcategory = bsProduct.Position
        _presenter.RecPosContainer = bsProductContainer.Position
        If Me.bsPeerGroupPricing IsNot Nothing Then
            Me.bsPeerGroupPricing.RaiseListChangedEvents = False
            Me.bsPeerGroupPricing = Nothing
        End If

        If Me.bsProductContainer IsNot Nothing Then
            Me.bsProductContainer.RaiseListChangedEvents = False
            Me.bsProductContainer = Nothing
        End If

        If Me.bsProduct IsNot Nothing Then
            Me.bsProduct.RaiseListChangedEvents = False
            Me.bsProduct = Nothing
        End If

        If Me.bsFoodCategory IsNot Nothing Then
            Me.bsFoodCategory.RaiseListChangedEvents = False
            Me.bsFoodCategory = Nothing
        End If
    End Sub

#End Region

#End Region

#Region " Button Events "
    ''' <summary>
    ''' Appends one row for the peer group chosen in the filter combo, but only if the grid's
    ''' current row passes validation. Index 0 of cboPeerGroup means no peer group filter, so it
    ''' yields a row with Guid.Empty.
    ''' </summary>
    Private Sub btnAddRow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddRow.Click
        SetFocus()
        If Not CurrentBoundContainerPeerGroup Is Nothing Then
            If Me.grdPeerGroupPricing.RowEditing > -1 Then
                DirectValidationAndNavigation()
            End If
        End If

        If grdPeerGroupPricing.RowValid Then
            ' An inactive peer group (status other than "A") also yields Guid.Empty, and the
            ' filter is reset so the new row is visible. Resetting the index fires
            ' cboPeerGroup_SelectedIndexChanged, which filters again.
            If cboPeerGroup.SelectedIndex > 0 Then
                If CType(cboPeerGroup.SelectedItem, cPeerGroup).Status = "A" Then
                    _newPG_ID = CType(cboPeerGroup.SelectedValue, System.Guid)
                Else
                    _newPG_ID = Guid.Empty
                    ' A row with no peer group is only visible without a peer group filter.
                    cboPeerGroup.SelectedIndex = 0
                End If
            Else
                _newPG_ID = Guid.Empty
            End If

            ' AddNew runs against the container's full list so the new object lands there. The
            ' presenter then rebuilds the filtered list, and FilterValues(False) rebinds it
            ' without re-sorting.
            bsPeerGroupPricing.DataSource = CurrentBoundItem.cContainerPeerGroupList
            bsPeerGroupPricing.AddNew()
            bsProductContainer.ResetCurrentItem()
            _presenter.ReinitializeFilteredListFor1Container(CurrentBoundItem)
            FilterValues(False)
            bsPeerGroupPricing.ResetCurrentItem()
            ' Moves to column 0 of the last grid row, relying on the unsorted filter leaving the
            ' appended row at the end.
            Me.grdPeerGroupPricing.CurrentCell = Me.grdPeerGroupPricing.Item(0, Me.grdPeerGroupPricing.RowCount - 1)

            bsPeerGroupPricing.CurrencyManager.Refresh()
            DirectValidationAndNavigation()
        End If
        ' Runs even when RowValid is False, which puts the invalid current row back into edit
        ' mode.
        grdPeerGroupPricing.BeginEdit(True)
    End Sub
    Private Sub btnRemoveRecentGroup_Click(sender As Object, e As System.EventArgs) Handles btnRemoveRecentGroup.Click
        ' After confirmation with message 9039, the form switches to the most-recent view so the
        ' filtered list holds the most recent records.
        If _presenter.ConfirmDeletion(9039, "All Recent Peer Group Pricing records") Then
            Me.rdoMostRecent.Checked = True
            _groupValidation = True
            ' Each pass removes the filtered list's first item from the full list and then through
            ' bsPeerGroupPricing. FilterValues has bound bsPeerGroupPricing to the filtered list,
            ' so that second removal shrinks the list and ends the loop. Unlike
            ' btnRemoveRow_Click, removed records are not added to cContainerPeerGroupDeletedList.
            While CurrentBoundItem.cContainerPeerGroupFilteredList.Count > 0
                CurrentBoundItem.cContainerPeerGroupList.Remove(CurrentBoundItem.cContainerPeerGroupFilteredList(0))
                bsPeerGroupPricing.Remove(CurrentBoundItem.cContainerPeerGroupFilteredList(0))
            End While
            FilterValues(True)

            bsPeerGroupPricing.CurrencyManager.Refresh()

            'Added this to reset the btnRemoveRecentGroup EnableRemoveGroup binding
            'to false.  When not all recent had price details, binding read "True" 
            'when it should have been false.  This code is needed after the above code
            'is executed.
            If btnRemoveRecentGroup.DataBindings.Count > 0 Then
                btnRemoveRecentGroup.DataBindings(0).ReadValue()
            End If

            _groupValidation = False
            DirectValidationAndNavigation()
        End If
    End Sub
    ''' <summary>
    ''' Group mode is switched on before anything else, so the validation triggered by a pending
    ''' edit and by the ListChanged events during the adds both run with _groupValidation True.
    ''' </summary>
    Private Sub btnAddRowsForAllPeerGroups_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddRowsForAllPeerGroups.Click
        _groupValidation = True
        SetFocus()
        If Not CurrentBoundContainerPeerGroup Is Nothing Then
            If Me.grdPeerGroupPricing.RowEditing > -1 Then
                DirectValidationAndNavigation()
            End If
        End If

        If grdPeerGroupPricing.RowValid Then
            bsPeerGroupPricing.DataSource = CurrentBoundItem.cContainerPeerGroupList
            ' Adds one row per peer group with status "A". For example, five peer groups of which
            ' three are active give three new rows. The view then switches to most-recent and
            ' sorts.
            For Each pg As cPeerGroup In _presenter.Data.cPeerGroupList
                If pg.Status = "A" Then
                    _newPG_ID = pg.ID
                    bsPeerGroupPricing.AddNew()
                End If
            Next
            bsProductContainer.ResetCurrentItem()
            _presenter.ReinitializeFilteredListFor1Container(CurrentBoundItem)
            Me.rdoMostRecent.Checked = True
            FilterValues(True)

            If Me.grdPeerGroupPricing.RowCount > 0 Then
                Me.grdPeerGroupPricing.CurrentCell = Me.grdPeerGroupPricing.Item(0, 0)
            End If
            bsPeerGroupPricing.CurrencyManager.Refresh()
            Me.grdPeerGroupPricing.BeginEdit(True)

            'Added this to reset the btnRemoveRecentGroup EnableRemoveGroup binding
            'to true.  When not all recent had price details, binding read "False" 
            'when it should have been true.  This code is needed after the above code
            'is executed.
            If btnRemoveRecentGroup.DataBindings.Count > 0 Then
                btnRemoveRecentGroup.DataBindings(0).ReadValue()
            End If
            _groupValidation = False
            DirectValidationAndNavigation()
        Else
            ' The flag is reset on the invalid-row path too, so it cannot leak into later
            ' validations.
            _groupValidation = False
        End If
    End Sub

    ''' <summary>
    ''' Every AddNew on bsPeerGroupPricing reaches this handler, which builds the new record from
    ''' the current _newPG_ID.
    ''' </summary>
    Private Sub OnAddingNewPGPricing(ByVal sender As Object, ByVal e As System.ComponentModel.AddingNewEventArgs) Handles bsPeerGroupPricing.AddingNew
        'create a new peer group price object on row creation
        e.NewObject = _presenter.CreateContainerPeerGroupPricing(_newPG_ID)
    End Sub

    Private Sub btnRemoveRow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveRow.Click
        '9040  'Delete the selected Peer Group Price Entry?
        Dim existingPGItem As cContainerPeerGroup = CType(grdPeerGroupPricing.CurrentRow.DataBoundItem, cContainerPeerGroup)
        ' Removes a row only if the presenter allows it and the user confirms message 9040.
        If _presenter.VerifyPGContainerMayBeDeleted(existingPGItem) Then
            If _presenter.ConfirmDeletion(9040, "Peer Group Pricing Entry") Then
                Dim delRow As Int32 = Me.grdPeerGroupPricing.CurrentCell.RowIndex

                Dim PriceToDelete As cContainerPeerGroup = CType(bsPeerGroupPricing(delRow), cContainerPeerGroup)
                ' Saved records (isNew False) are recorded in the container's deleted list; new
                ' ones are simply dropped. The record leaves both the full list and the grid's
                ' filtered source.
                If Not PriceToDelete.isNew Then
                    CurrentBoundItem.cContainerPeerGroupDeletedList.Add(PriceToDelete)
                End If
                CurrentBoundItem.cContainerPeerGroupList.Remove(PriceToDelete)
                Me.bsPeerGroupPricing.Remove(grdPeerGroupPricing.CurrentRow.DataBoundItem)

                'Added this to reset the btnRemoveRecentGroup EnableRemoveGroup binding
                'to false.  When not all recent had price details, binding read "True" 
                'when it should have been false.  This code is needed after the above code
                'is executed.
                If btnRemoveRecentGroup.DataBindings.Count > 0 Then
                    btnRemoveRecentGroup.DataBindings(0).ReadValue()
                End If
            End If
        End If

    End Sub

#End Region

#Region " Grid Events "

    Private Sub OnEditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdPeerGroupPricing.EditingControlShowing
        ' The current row is validated before the editor appears.
        If Not bsPeerGroupPricing.Current Is Nothing Then
            DirectValidationAndNavigation()
        End If
        'work-around for formatting issue in the combo boxes that use a data source
        If TypeOf grdPeerGroupPricing.EditingControl Is ComboBox AndAlso grdPeerGroupPricing.CurrentCell.ColumnIndex = GridColumn.PeerGroup Then
            Dim cb As ComboBox = CType(grdPeerGroupPricing.EditingControl, ComboBox)
            Dim currentItem As cPeerGroup = CType(cb.SelectedItem, cPeerGroup)
            cb.DisplayMember = "DisplayPeerGroupNumber"
            cb.ValueMember = "ID"
            Dim activeList As ClientList(Of cPeerGroup) = _presenter.ActivePeerGroups
            If Not activeList Is Nothing Then
                cb.DataSource = activeList
            End If
            If currentItem.Status = "A" Then
                cb.SelectedItem = currentItem
            Else
                cb.SelectedIndex = 0
            End If
        End If
        ' The numeric columns use the two-decimal value type. Price gets an integer length of 4,
        ' and StandardDev and Factor get 2. Any other text column gets no restriction.
        If TypeOf grdPeerGroupPricing.EditingControl Is TextBox Then
            If grdPeerGroupPricing.CurrentCell.ColumnIndex = GridColumn.Price Then
                Me.extBase.SetValueType(CType(grdPeerGroupPricing.EditingControl, TextBox), AcceptedType.NumbersWithCommaAndTwoDecimals)
                Me.extBase.SetIntegerLength(CType(grdPeerGroupPricing.EditingControl, TextBox), 4)
            ElseIf grdPeerGroupPricing.CurrentCell.ColumnIndex = GridColumn.StandardDev Then
                Me.extBase.SetValueType(CType(grdPeerGroupPricing.EditingControl, TextBox), AcceptedType.NumbersWithCommaAndTwoDecimals)
                Me.extBase.SetIntegerLength(CType(grdPeerGroupPricing.EditingControl, TextBox), 2)
            ElseIf grdPeerGroupPricing.CurrentCell.ColumnIndex = GridColumn.Factor Then
                Me.extBase.SetValueType(CType(grdPeerGroupPricing.EditingControl, TextBox), AcceptedType.NumbersWithCommaAndTwoDecimals)
                Me.extBase.SetIntegerLength(CType(grdPeerGroupPricing.EditingControl, TextBox), 2)
            Else
                Me.extBase.SetValueType(CType(grdPeerGroupPricing.EditingControl, TextBox), AcceptedType.NoRestriction)
            End If

        End If
    End Sub

#End Region

#Region " General Events "
    Protected Overridable Sub OnCurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bsProductContainer.CurrentChanged
        ' On a container change this refilters with sorting, refreshes the mod date and user, and
        ' records all three positions in the presenter for the next restore.
        If _enableCurrentChange Then
            FilterValues(True)
            bsPeerGroupPricing.CurrencyManager.Refresh()
            PopulateModDateAndUser()
            _presenter.RecPosCategory = bsFoodCategory.Position
            _presenter.RecPosSubcategory = bsProduct.Position
            _presenter.RecPosContainer = bsProductContainer.Position
        End If
    End Sub

    Private Sub OnDetailListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles bsPeerGroupPricing.ListChanged
        ' Runs only after binding is enabled and while the grid list has rows. Only item edits and
        ' deletions trigger validation; additions and resets do not.
        If Me._enableCurrentChange AndAlso Not _presenter Is Nothing AndAlso bsPeerGroupPricing.List.Count > 0 Then
            Select Case e.ListChangedType
                Case System.ComponentModel.ListChangedType.ItemChanged, System.ComponentModel.ListChangedType.ItemDeleted
                    DirectValidationAndNavigation()
                    PopulateModDateAndUser()
            End Select
        End If
    End Sub

    Private Sub grdPeerGroupPricing_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdPeerGroupPricing.CellEndEdit
        If Not Me.bsPeerGroupPricing.Current Is Nothing Then
            DirectValidationAndNavigation()
        End If
    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both check and uncheck. In the most-recent view, adding and removing
    ''' rows is switched off and the peer group filter is reset and locked; setting index 0 also
    ''' triggers a second FilterValues through cboPeerGroup_SelectedIndexChanged. In the history
    ''' view, validation decides the button states.
    ''' </summary>
    Private Sub rdoMostRecent_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoMostRecent.CheckedChanged
        FilterValues(True)
        bsPeerGroupPricing.CurrencyManager.Refresh()
        If rdoMostRecent.Checked Then
            btnAddRow.Enabled = False
            btnRemoveRow.Enabled = False
            cboPeerGroup.SelectedIndex = 0
            cboPeerGroup.ReadOnly = True
        Else
            DirectValidationAndNavigation()
        End If

        'Added this to reset the btnRemoveRecentGroup EnableRemoveGroup binding
        'to true.  When not all recent had price details, binding read "False" 
        'when it should have been true.  This code is needed after the above code
        'is executed.
        If btnRemoveRecentGroup.DataBindings.Count > 0 Then
            btnRemoveRecentGroup.DataBindings(0).ReadValue()
        End If

    End Sub

    Private Sub cboPeerGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPeerGroup.SelectedIndexChanged
        ' Index 0 is the no-filter entry, so it disables single-row add. FilterValues, called
        ' next, enables btnAddRow again in the history view when _canAdd is True.
        If _canAdd Then
            If cboPeerGroup.SelectedIndex <= 0 Then
                btnAddRow.Enabled = False
            Else
                btnAddRow.Enabled = True
            End If
        End If

        FilterValues(True)
        bsPeerGroupPricing.CurrencyManager.Refresh()
    End Sub


    Private Sub grdPeerGroupPricing_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdPeerGroupPricing.CellEnter
        ' Records already saved (isNew False) are read-only. Remove is enabled only in the history
        ' view, for a new row that has a previous peer group price or no peer group at all. For
        ' example, a new row with PG_ID Guid.Empty in history view can be removed, but the same
        ' row in the most-recent view cannot.
        Dim cgpItem As cContainerPeerGroup = CType(grdPeerGroupPricing.Rows(e.RowIndex).DataBoundItem, cContainerPeerGroup)
        Dim isNewRow As Boolean = cgpItem.isNew
        Me.btnRemoveRow.Enabled = (isNewRow AndAlso (cgpItem.HasPreviousPGP OrElse cgpItem.PG_ID.Equals(Guid.Empty)) AndAlso rdoPeerGroupHistory.Checked)
        Me.grdPeerGroupPricing.Rows(e.RowIndex).ReadOnly = Not isNewRow
    End Sub

    Private Sub ContainerPeerGroupPricingView_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Stretches the secondary navigator to the form's width, but never below its minimum
        ' width.
        Dim navSize As System.Drawing.Size = bngSecondary.Size
        navSize.Width = Me.Size.Width
        If navSize.Width >= bngSecondary.MinimumSize.Width Then
            bngSecondary.Size = navSize
        End If
    End Sub

#End Region

#Region " Screen Related Methods "
    Private Sub FormatInitialView()

        ' The help topic depends on whether the state's food delivery type is "EBT".
        If _presenter.StateFoodDeliveryType = "EBT" Then
            Me.hlpHelp.SetHelpKeyword(Me, "/Food_Management_Panels/Peer_Group_Pricing_Panel_(Subcategory_EBT_Only).htm")
        Else
            Me.hlpHelp.SetHelpKeyword(Me, "/Food_Management_Panels/Containers_Peer_Group_Pricing_Panel.htm")
        End If

        Dim cboSize As New System.Drawing.Size(340, 25)
        Dim lblSize As New System.Drawing.Size(140, 22)

        bngPrimary.cboNavigator.Size = cboSize
        cboSubcategoryNavigator.Size = cboSize
        baseNavigatorUserControl.cboNavigator.Size = cboSize

        bngPrimary.lblNavigatorLeft.Size = lblSize
        lblNavigatorLeft.Size = lblSize
        baseNavigatorUserControl.lblNavigatorLeft.Size = lblSize

        'If this is For Standard Deviation then the prices are calculated from the Average Price and
        'Standard Deviation.
        If _presenter.FoodPricingStateType.IsEqual("PCT") Then
            ' For "PCT" pricing, the StandardDev column is hidden and the grid and its header
            ' label shrink by that column's width. For example, an 80-pixel column on a 600-pixel
            ' grid leaves 520.
            Dim colWidth As Integer = grdPeerGroupPricing.Columns(GridColumn.StandardDev).Width
            grdPeerGroupPricing.Columns(GridColumn.StandardDev).Visible = False
            Dim sz As New Size(grdPeerGroupPricing.Width - colWidth, grdPeerGroupPricing.Height)
            grdPeerGroupPricing.Size = sz

            Dim lblsz As New Size(Me.lblPeerGroupPricing.Width - colWidth, Me.lblPeerGroupPricing.Height)
            Me.lblPeerGroupPricing.Size = lblsz
        End If

        ' EBT states hide the container navigator and the price resend checkbox.
        If _presenter.StateFoodDeliveryType = "EBT" Then
            MyBase.NavigatorControl.Hide()
            Me.chkPriceResend.Enabled = False
            Me.chkPriceResend.Visible = False
        End If

        'Change color of columns headers
        Dim columnHeaderStyle As New DataGridViewCellStyle()
        columnHeaderStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        columnHeaderStyle.BackColor = System.Drawing.Color.MidnightBlue
        columnHeaderStyle.Font = New Drawing.Font("Tahoma", 8.0!, Drawing.FontStyle.Bold, Drawing.GraphicsUnit.Point, CType(0, Byte))
        columnHeaderStyle.ForeColor = Color.WhiteSmoke
        columnHeaderStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        grdPeerGroupPricing.ColumnHeadersDefaultCellStyle = columnHeaderStyle
    End Sub

    ''' <summary>
    ''' Validates the current container and grid row through the presenter and applies the result.
    ''' In the main branch, 0 enables navigation, below 2 marks the row valid, and 2 or more marks
    ''' it invalid. A result of 1 therefore keeps the row valid but locks navigation, the radio
    ''' buttons and the add buttons. Callers in this form ignore the return value.
    ''' </summary>
    Private Function DirectValidationAndNavigation() As Boolean

        Dim maxRO As Boolean

        ' Uses the main branch only with a current container, a non-empty grid list and edit
        ' rights.
        If Not CurrentBoundItem Is Nothing AndAlso Not bsPeerGroupPricing.List Is Nothing AndAlso bsPeerGroupPricing.List.Count > 0 AndAlso _canEdit Then

            Dim validationResult As Byte = _presenter.DoFullValidation(CurrentBoundItem, CurrentBoundContainerPeerGroup, _groupValidation, rdoPeerGroupHistory.Checked)

            Me.grdPeerGroupPricing.RowValid = (validationResult < 2)

            maxRO = (validationResult = 0)
            ' Runs after every validation in this branch, before any navigation state changes.
            CurrentBoundItem.UpdateContainerPeerGroupsFromFiltered()

            MyBase.NavigatorControl.EnableNavigation = maxRO
            ' Next and previous also respect the product bounds. With 5 products at position 4,
            ' Next stays disabled even when validation returns 0.
            bngSecondary.MoveNextItem.Enabled = (maxRO And bsProduct.Position < bsProduct.Count - 1)
            bngSecondary.MovePreviousItem.Enabled = (maxRO And bsProduct.Position > 0)
            Me.cboSubcategoryNavigator.Enabled = maxRO
            Me.SubcategoryNavigatorPositionItem.ReadOnly = Not maxRO
            bngPrimary.EnableNavigation = maxRO
            rdoMostRecent.Enabled = maxRO
            rdoPeerGroupHistory.Enabled = maxRO

            Dim cr As Int32 = 0

            If Me.grdPeerGroupPricing.RowCount > 0 Then
                cr = grdPeerGroupPricing.Rows.IndexOf(Me.grdPeerGroupPricing.CurrentRow)
            End If

            If rdoMostRecent.Checked = False Then
                ' Same remove rule as grdPeerGroupPricing_CellEnter, applied to the current row.
                ' When validation fails, the button can still be enabled if the presenter reports
                ' no multi-row errors, so a faulty new row can be removed.
                btnRemoveRow.Enabled = ((maxRO OrElse Not _presenter.MultiRowErrors) AndAlso CurrentBoundItem.cContainerPeerGroupList.Count > 0 AndAlso Me.grdPeerGroupPricing.RowCount > 0 AndAlso CType(Me.grdPeerGroupPricing.Rows(cr).DataBoundItem, cContainerPeerGroup).isNew AndAlso (CType(Me.grdPeerGroupPricing.Rows(cr).DataBoundItem, cContainerPeerGroup).HasPreviousPGP OrElse CType(Me.grdPeerGroupPricing.Rows(cr).DataBoundItem, cContainerPeerGroup).PG_ID.Equals(Guid.Empty)))
                cboPeerGroup.ReadOnly = Not maxRO
                btnAddRow.Enabled = maxRO
            End If

            btnAddRowsForAllPeerGroups.Enabled = maxRO

        Else
            ' Without a container, rows or edit rights, validation runs with no objects. Here the
            ' returned flag is True when the result is not 0.
            Me.cboPeerGroup.ReadOnly = False
            maxRO = (_presenter.DoFullValidation(Nothing, Nothing, True, rdoPeerGroupHistory.Checked) <> 0)
        End If

        Return maxRO

    End Function

    ''' <summary>
    ''' Shows the user and date string of the most recently modified record in the container's full
    ''' list, not just the filtered rows. The strict comparison keeps the first of equal dates. Both
    ''' labels are blank when there is no container or no record.
    ''' </summary>
    Private Sub PopulateModDateAndUser()
        Dim strname As String = String.Empty
        Dim dateValue As Date = Date.MinValue
        Dim strdate As String = String.Empty
        If Not CurrentBoundItem Is Nothing Then
            For Each item As cContainerPeerGroup In CurrentBoundItem.cContainerPeerGroupList
                If item.ModifyDt > dateValue Then
                    dateValue = item.ModifyDt
                    strname = item.ModifiedUserName
                    strdate = item.ModifiedDate
                End If
            Next

        End If

        Me.lblmodifiedDate.Text = strdate
        Me.lblModifiedUser.Text = strname
    End Sub

    'Expects that the binding has been done before it's being called
    Private Sub FilterValues(ByVal sort As Boolean)
        ' Exits until BindData has run once, including the OnLoad radio change.
        If Not _bound Then Exit Sub

        ' With no current container, every row control is disabled and the grid's list is emptied.
        If CurrentBoundItem Is Nothing Then
            btnAddRowsForAllPeerGroups.Enabled = False
            btnAddRow.Enabled = False
            btnRemoveRow.Enabled = False
            rdoMostRecent.Enabled = False
            rdoPeerGroupHistory.Enabled = False
            chkPriceResend.Enabled = False
            bsPeerGroupPricing.Clear()
            Exit Sub
        End If

        ' Builds the filter for FindIntheList. A selected peer group at index 0 or Guid.Empty adds
        ' no PG_ID, so peer group X in the history view gives {PG_ID: X}, while the most-recent
        ' view with no peer group gives {MostRecent: True}.
        Dim nameValuePairs As New Hashtable
        If Not Me.cboPeerGroup.SelectedValue Is Nothing AndAlso Not Me.cboPeerGroup.SelectedValue.Equals(Guid.Empty) Then
            nameValuePairs.Add("PG_ID", Me.cboPeerGroup.SelectedValue)
        End If
        If Me.rdoMostRecent.Checked Then
            nameValuePairs.Add("MostRecent", True)
        End If
        ' The grid is detached while the filtered list is cleared and refilled from the optionally
        ' sorted full list, then rebound through bsPeerGroupPricing.
        grdPeerGroupPricing.DataSource = Nothing
        If sort Then
            CurrentBoundItem.SortContainerPeerGroups()
        End If
        CurrentBoundItem.cContainerPeerGroupFilteredList.Clear()
        CurrentBoundItem.cContainerPeerGroupList.FindIntheList(nameValuePairs, CurrentBoundItem.cContainerPeerGroupFilteredList)

        bsPeerGroupPricing.DataSource = CurrentBoundItem.cContainerPeerGroupFilteredList
        grdPeerGroupPricing.DataSource = bsPeerGroupPricing

        ' Add rights decide editability. Categories with CashValueVoucherIn True disable price
        ' resend, non-EBT states enable it, and EBT leaves it unchanged.
        If _canAdd Then
            grdPeerGroupPricing.ReadOnly = False 'can't add under the other condition
            If Me.CurrentBoundCategory.CashValueVoucherIn.HasValue AndAlso Me.CurrentBoundCategory.CashValueVoucherIn.Value = True Then
                Me.chkPriceResend.Enabled = False
            ElseIf _presenter.StateFoodDeliveryType <> "EBT" Then
                Me.chkPriceResend.Enabled = True 'if user has security but current is a EBT.
            End If
            btnAddRowsForAllPeerGroups.Enabled = True
            Dim cr As Integer = 0
            If Me.grdPeerGroupPricing.RowCount > 0 Then
                cr = grdPeerGroupPricing.Rows.IndexOf(Me.grdPeerGroupPricing.CurrentRow)
            End If
            If Me.rdoMostRecent.Checked = False Then

                ' Remove uses the same new-row rule as grdPeerGroupPricing_CellEnter, and adding
                ' single rows is allowed only in the history view.
                btnRemoveRow.Enabled = CurrentBoundItem.cContainerPeerGroupList.Count > 0 AndAlso Me.grdPeerGroupPricing.RowCount > 0 AndAlso CType(Me.grdPeerGroupPricing.Rows(cr).DataBoundItem, cContainerPeerGroup).isNew AndAlso (CType(Me.grdPeerGroupPricing.Rows(cr).DataBoundItem, cContainerPeerGroup).HasPreviousPGP OrElse CType(Me.grdPeerGroupPricing.Rows(cr).DataBoundItem, cContainerPeerGroup).PG_ID.Equals(Guid.Empty))

                Me.cboPeerGroup.ReadOnly = False
                btnAddRow.Enabled = True 'can add new row when All Group view
            End If

        Else
            grdPeerGroupPricing.ReadOnly = True
            Me.chkPriceResend.Enabled = False
            btnAddRowsForAllPeerGroups.Enabled = False
            btnRemoveRow.Enabled = False
            btnAddRow.Enabled = False
        End If

        ' The radio buttons are enabled regardless of security; the next
        ' DirectValidationAndNavigation may disable them again.
        Me.rdoMostRecent.Enabled = True
        Me.rdoPeerGroupHistory.Enabled = True
    End Sub

#End Region

End Class
End Namespace
