' Windows Forms view for editing the peer group pricing rows of each UPC detail product, which the
' user reaches through category, subcategory, container and detail navigators. Five chained
' BindingSources carry the presenter's data down that hierarchy. The pricing grid is bound to the
' current detail product's filtered list, which FilterValues rebuilds from the full list using the
' peer group combo and the most-recent or history choice. Edits add to or remove from the full
' list and the deleted list, then refilter, and DirectValidationAndNavigation has the presenter
' validate and locks navigation while errors remain. The _bound and _enableCurrentChange flags
' keep the handlers idle until binding and position restoring are finished.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports System.Collections.Generic
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.WICExtensions

Namespace TALMEBEX.FoodManagement.Food
<Microsoft.Practices.CompositeUI.SmartParts.SmartPart()> _
Public Class UPCPeerGroupPricingView
    Inherits TALMEBEX.Infrastructure.Layout.BaseClass_HeaderNavigator_Form
    Implements IUPCPeerGroupPricingView

#Region " Class Data "
    ''' <summary>
    ''' Set only through the Presenter property; almost every handler calls it without a null check,
    ''' so it must be injected before the form loads.
    ''' </summary>
    Private _presenter As UPCPeerGroupPricingViewPresenter = Nothing
    ''' <summary>
    ''' Peer group ID that OnAddingNewPGPricing gives each new pricing row; the add buttons must set
    ''' it before every AddNew call.
    ''' </summary>
    Private _newPG_ID As Guid
    ''' <summary>
    ''' Stays False until the first BindData finishes, so FilterValues does nothing when radio
    ''' buttons change during form setup.
    ''' </summary>
    Private _bound As Boolean = False
    ''' <summary>
    ''' True only while a bulk add or bulk remove runs; it is passed to DoFullValidation so the
    ''' presenter can validate the whole group instead of one row.
    ''' </summary>
    Private _groupValidation As Boolean = False
    ''' <summary>
    ''' Cleared by the positional BindData while it restores positions, so OnCurrentChanged and
    ''' OnDetailListChanged skip their refiltering and validation until the restore is done.
    ''' </summary>
    Private _enableCurrentChange As Boolean
    ''' <summary>
    ''' Data member applied by the last Include change; it starts as Nothing, so the first selection
    ''' always refreshes.
    ''' </summary>
    Private _holdFilter As String = Nothing
    ''' <summary>
    ''' DetailProductSortOrder value currently applied to every detail list; it stops a repeat click
    ''' from sorting again.
    ''' </summary>
    Private _currentSort As Integer
    ''' <summary>
    ''' Detail position saved by the positional BindData so that FormatInitialView can apply it
    ''' again at the end of form setup.
    ''' </summary>
    Private _upcStartPosition As Integer

    'constants for setting the data member of the detail product binding source
    Private Const ALL_DETAIL_LIST As String = "cDetailProductList"
    ''' <summary>
    ''' The detail binding source switches among these three data members when an Include radio
    ''' button changes.
    ''' </summary>
    Private Const ACTIVE_DETAIL_LIST As String = "cDetailActiveProductList"
    Private Const INACTIVE_DETAIL_LIST As String = "cDetailInactiveProductList"

#End Region

#Region " Enumerated Values "
    'Columns of Peer Group Pricing grid
    Private Enum GridColumn
        ''' <summary>
        ''' Values are grid column indexes, used to choose the editing rules in
        ''' OnEditingControlShowing and to hide the Std Dev column.
        ''' </summary>
        PeerGroup = 1
        SubcatSet = 2
        Price = 3
        StandardDev = 4
        Factor = 5
    End Enum
#End Region

#Region " Constructor "
    ''' <summary>
    ''' Besides building the controls, pairs each binding source with its list member. Detail
    ''' products start on the active-only list, and the base navigator's add, edit and delete
    ''' buttons are turned off because this view uses its own grid buttons.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        KeepDataMember(Me.bsFoodCategory, "cFoodCategoryList")
        KeepDataMember(Me.bsProduct, "cProductList")
        KeepDataMember(Me.bsProductContainer, "cProdContainerList")
        KeepDataMember(Me.bsDetailProduct, ACTIVE_DETAIL_LIST)
        KeepDataMember(Me.bsPeerGroupPricing, "cDetailProductPeerGroupList")

        ' Set this to false so it can be placed within a windows panel.
        Me.TopLevel = False
        Me.baseNavigatorUserControl.NavigatorDeleteIsUsed = False
        Me.baseNavigatorUserControl.NavigatorEditIsUsed = False
        Me.baseNavigatorUserControl.NavigatorAddIsUsed = False

    End Sub
#End Region

#Region " SmartPart Properties "
    ''' <summary>
    ''' ObjectBuilder creates and injects the presenter. The setter also hands this view to the
    ''' presenter, which has to happen before OnLoad calls OnViewReady.
    ''' </summary>
    <Microsoft.Practices.ObjectBuilder.CreateNew()> _
    Public WriteOnly Property Presenter() As UPCPeerGroupPricingViewPresenter
        Set(ByVal value As UPCPeerGroupPricingViewPresenter)
            Me._presenter = value
            Me._presenter.View = Me
        End Set
    End Property

#End Region

#Region " Implements Imembers to interface "

    ''' <summary>
    ''' Holds the DetailProductSortOrder value last applied by rdoSortBy_CheckedChanged.
    ''' </summary>
    Friend ReadOnly Property CurrentSort() As Integer
        Get
            Return _currentSort
        End Get
    End Property

    Friend ReadOnly Property CurrentBoundCategory() As cFoodCategory Implements IUPCPeerGroupPricingView.CurrentBoundCategory
        Get
            Return Me.bsFoodCategory.Current
        End Get
    End Property

    Friend ReadOnly Property CurrentBoundSubcategory() As cProduct
        Get
            Return Me.bsProduct.Current
        End Get
    End Property

    Friend ReadOnly Property CurrentBoundContainer() As cProdContainer Implements IUPCPeerGroupPricingView.CurrentBoundContainer
        Get
            Return Me.bsProductContainer.Current
        End Get
    End Property

    ''' <summary>
    ''' Checks the binding source for Nothing because PrepareToClose releases it while other
    ''' handlers may still read this property.
    ''' </summary>
    Friend ReadOnly Property CurrentBoundItem() As cDetailProduct Implements IUPCPeerGroupPricingView.CurrentBoundItem
        Get
            Dim dtl As cDetailProduct = Nothing

            If Not bsDetailProduct Is Nothing Then
                dtl = Me.bsDetailProduct.Current
            End If

            Return dtl
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing both after PrepareToClose and when the grid has no current row.
    ''' </summary>
    Friend ReadOnly Property CurrentBoundDetailProductPeerGroup() As cDetailProductPeerGroup
        Get
            Dim dtlPG As cDetailProductPeerGroup = Nothing
            If (Not bsPeerGroupPricing Is Nothing AndAlso Not bsPeerGroupPricing.Current Is Nothing) Then
                dtlPG = bsPeerGroupPricing.Current
            End If
            Return dtlPG
        End Get
    End Property

    Friend ReadOnly Property CategoryBinder() As BindingSource
        Get
            Return bsFoodCategory
        End Get
    End Property

    Friend ReadOnly Property SubcategoryBinder() As BindingSource
        Get
            Return bsProduct
        End Get
    End Property

    Friend ReadOnly Property ContainerBinder() As BindingSource
        Get
            Return bsProductContainer
        End Get
    End Property


    ''' <summary>
    ''' Data is loaded first. Checking Most Recent before base OnLoad does no filtering yet if the
    ''' data is still unbound, and FormatInitialView runs last because it reads presenter state such
    ''' as the pricing type and the sort and filter settings.
    ''' </summary>
    Protected Overloads Overrides Sub OnLoad(ByVal e As System.EventArgs)

        ' Ask the presenter to tell the model to load the Data.
        Me._presenter.OnViewReady()
        rdoMostRecent.Checked = True
        MyBase.OnLoad(e)

        Me.FormatInitialView()

    End Sub
    ''' <summary>
    ''' Security is read from the presenter each time the view is shown. With no unit access
    ''' returned, add, edit and delete are all denied. FilterValues then runs so the grid and
    ''' buttons reflect those rights.
    ''' </summary>
    Protected Overloads Overrides Sub OnShown(ByVal e As EventArgs)

        Dim unitAccess As TALMEBEX.Infrastructure.Interface.IUnitAccess
        unitAccess = _presenter.SetSecurity(ViewName)

        If Not unitAccess Is Nothing Then
            _canAdd = unitAccess.CanAdd
            _canEdit = unitAccess.CanEdit
            _canDelete = unitAccess.CanDelete
        Else
            _canAdd = False
            _canEdit = False
            _canDelete = False
        End If
        ' The grid receives the same rights, and the bulk add button is turned off when the user
        ' may not edit.
        grdPeerGroupPricing.SetSecurity(_canAdd, _canEdit, _canDelete)
        If Not _canEdit Then
            btnAddRowsForAllPeerGroups.Enabled = False
        End If
        FilterValues(True)

        MyBase.OnShown(e)

    End Sub

    Protected Overrides Sub MakeReadOnly(ByVal value As Boolean)

        'Some of the controls on the form are controlled by their
        'relationship to other controls and can not be disabled
        'or set to read only. Therefore, this code is overriding
        'the existing behavior.

    End Sub

    Public Sub SetFocus() Implements IUPCPeerGroupPricingView.SetFocus
        txtFocus.Focus()
    End Sub

    ''' <summary>
    ''' Sets up the chain category to subcategory to container to detail to peer group pricing, each
    ''' binding source taking its parent as its source, so moving any navigator reselects everything
    ''' below it.
    ''' </summary>
    Public Sub BindData() Implements IUPCPeerGroupPricingView.BindData

        'bind top level datasource to the "real" object.
        bsFoodCategory.DataSource = _presenter.Data

        'Bind the remaining child binding source objects.
        bsProduct.DataSource = bsFoodCategory
        ' Each child source reads the list member kept for it in the constructor from its parent's
        ' current item.
        bsProductContainer.DataSource = bsProduct
        bsDetailProduct.DataSource = bsProductContainer
        bsPeerGroupPricing.DataSource = bsDetailProduct

        'Set the Primary binding source
        Me.bngPrimary.DisplayMember = "CategoryDisplayNumberAndName"
        Me.bngPrimary.ValueMember = "FoodCategoryID"

        'set datasource and display member for Secondary binder
        Me.cboSubcategoryNavigator.ComboBox.DisplayMember = "SubcategoryDisplayNumber"
        Me.cboSubcategoryNavigator.ComboBox.ValueMember = "ID"
        Me.cboSubcategoryNavigator.ComboBox.DataSource = Me.bsProduct

        'set datasource and display member for Tertiary binder
        Me.cboContainerNavigator.ComboBox.DisplayMember = "FIDc"
        Me.cboContainerNavigator.ComboBox.ValueMember = "ID"
        Me.cboContainerNavigator.ComboBox.DataSource = Me.bsProductContainer
        'set datasources for the peer group pricing grid controls
        Me.NavigatorControl.DisplayMember = "DescriptionViewStringWithDate"
        Me.NavigatorControl.ValueMember = "ID"

        Me.cboPeerGroup.DataBindings.Clear()
        cboPeerGroup.ValueMember = "ID"
        Me.cboPeerGroup.DisplayMember = "DisplayPeerGroupNumber"
        cboPeerGroup.MyList = _presenter.PeerGroups
        cboPeerGroup.MyActiveList = _presenter.ActivePeerGroups

        'set datasource and display member for Peer Group column in grid
        Me.cboPGNumber.ValueMember = "ID"
        Me.cboPGNumber.DisplayMember = "DisplayPeerGroupNumber"
        Me.cboPGNumber.DataSource = _presenter.PeerGroups

        ' The maximum price column shows the PCT or the standard deviation value depending on the
        ' state's pricing type; for any other type it keeps its designed property.
        If _presenter.FoodPricingStateType.IsEqual("PCT") Then
            Me.txtMaximumPrice.DataPropertyName = "PctMaxPrice"
        ElseIf _presenter.FoodPricingStateType.IsEqual("SD") Then
            Me.txtMaximumPrice.DataPropertyName = "StdDevMaxPrice"
        End If

        'Set datasource for the grid to the bindingsource so current record changed can be captured
        Me.grdPeerGroupPricing.DataSource = Me.bsPeerGroupPricing

        ' Only now does FilterValues start doing work.
        _bound = True

    End Sub

    ''' <summary>
    ''' Rebinds and returns to earlier positions, for example after a save. Change handlers are
    ''' muted during the restore so each position change does not refilter or revalidate.
    ''' FilterValues runs once before the positions are set and once after, so the grid ends up on
    ''' the restored detail product's list.
    ''' </summary>
    Public Sub BindData(ByVal posCtg As Integer, ByVal posSubctg As Integer, ByVal posContainer As Integer, ByVal posDtl As Integer) Implements IUPCPeerGroupPricingView.BindData

        Me._enableCurrentChange = False

        BindData()

        FilterValues(True)
        'set postion to original location
        bsFoodCategory.Position = posCtg
        bsProduct.Position = posSubctg
        Me.bsProductContainer.Position = posContainer
        Me.bsDetailProduct.Position = posDtl
        ' FormatInitialView applies this position again at the end of OnLoad.
        _upcStartPosition = posDtl

        FilterValues(True)
        ' Rereads the Remove Recent button's bound value, since the list changes above do not
        ' refresh it on their own.
        If btnRemoveRecentGroup.DataBindings.Count > 0 Then
            btnRemoveRecentGroup.DataBindings(0).ReadValue()
        End If
        PopulateModDateAndUser()

        Me._enableCurrentChange = True

    End Sub
    ''' <summary>
    ''' Unbinds the pricing grid and its binding source so the view shows no pricing rows.
    ''' </summary>
    Private Sub DisableClearView() Implements IUPCPeerGroupPricingView.DisableClearView
        grdPeerGroupPricing.DataSource = Nothing
        bsPeerGroupPricing.DataSource = Nothing
    End Sub
    ''' <summary>
    ''' Each source stops raising list change events before it is released, so no grid or handler
    ''' reacts as the chain is torn down. Children are released before their parents.
    ''' </summary>
    Private Sub PrepareToClose() Implements IUPCPeerGroupPricingView.PrepareToClose
        If Not bsPeerGroupPricing Is Nothing Then
            bsPeerGroupPricing.RaiseListChangedEvents = False
            bsPeerGroupPricing = Nothing
        End If
        If Not bsDetailProduct Is Nothing Then
            bsDetailProduct.RaiseListChangedEvents = False
            bsDetailProduct = Nothing
        End If
        If Not bsProductContainer Is Nothing Then
            bsProductContainer.RaiseListChangedEvents = False
            bsProductContainer = Nothing
        End If
        If Not bsProduct Is Nothing Then
            bsProduct.RaiseListChangedEvents = False
            bsProduct = Nothing
        End If
        If Not bsFoodCategory Is Nothing Then
            bsFoodCategory.RaiseListChangedEvents = False
            bsFoodCategory = Nothing
        End If
    End Sub
#End Region

#Region " Button Routines "

    ''' <summary>
    ''' Commits and validates any row being edited first, and adds only when the grid reports the
    ''' current row valid. The new row gets the selected peer group only if one beyond the first
    ''' entry is chosen and its status is "A". Otherwise it gets Guid.Empty.
    ''' </summary>
    Private Sub btnAddRow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddRow.Click

        SetFocus()
        If Not Me.CurrentBoundDetailProductPeerGroup Is Nothing AndAlso grdPeerGroupPricing.RowEditing > -1 Then
            Me.DirectValidationAndNavigation()
        End If
        If grdPeerGroupPricing.RowValid Then
            If cboPeerGroup.SelectedIndex > 0 Then
                If CType(cboPeerGroup.SelectedItem, cPeerGroup).Status = "A" Then
                    Me._newPG_ID = cboPeerGroup.SelectedValue
                Else
                    Me._newPG_ID = Guid.Empty
                End If
            Else
                Me._newPG_ID = Guid.Empty
            End If
            ' The source is pointed at the full list so AddNew appends there; FilterValues(False)
            ' then rebuilds the filtered list, including the new row, without re-sorting.
            bsPeerGroupPricing.DataSource = CurrentBoundItem.cDetailProductPeerGroupList
            bsPeerGroupPricing.AddNew()
            bsDetailProduct.ResetCurrentItem()
            Me._presenter.ReinitializeFilteredListFor1DtlProduct(CurrentBoundItem)
            FilterValues(False)
            bsPeerGroupPricing.ResetCurrentItem()
            ' Moves to the first cell of the last row, where the new unsorted row appears, and
            ' opens it for editing.
            Me.grdPeerGroupPricing.CurrentCell = Me.grdPeerGroupPricing.Item(0, Me.grdPeerGroupPricing.RowCount - 1)

            bsPeerGroupPricing.CurrencyManager.Refresh()
            Me.DirectValidationAndNavigation()
            grdPeerGroupPricing.BeginEdit(True)
        End If

    End Sub
    ''' <summary>
    ''' After confirmation, switches to Most Recent so the filtered list holds only the most recent
    ''' rows. It then removes each of them from the full list. Rows that were already saved are also
    ''' added to the deleted list.
    ''' </summary>
    Private Sub btnRemoveRecentGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveRecentGroup.Click

        If _presenter.ConfirmDeletion(9039, "All Recent Peer Group Pricing records") Then
            rdoMostRecent.Checked = True

            _groupValidation = True

            ' Each pass reads item 0 before the final Remove. The source is bound to the filtered
            ' list, so that Remove shrinks it and ends the loop once the list is empty.
            While CurrentBoundItem.cDetailProductPeerGroupFilteredList.Count > 0

                CurrentBoundItem.cDetailProductPeerGroupList.Remove(CurrentBoundItem.cDetailProductPeerGroupFilteredList(0))
                If CurrentBoundItem.cDetailProductPeerGroupFilteredList(0).isNew = False Then
                    CurrentBoundItem.cDetailProductPeerGroupDeletedList.Add(CurrentBoundItem.cDetailProductPeerGroupFilteredList(0))
                End If
                bsPeerGroupPricing.Remove(CurrentBoundItem.cDetailProductPeerGroupFilteredList(0))
            End While
            Me.FilterValues(True)
            bsPeerGroupPricing.CurrencyManager.Refresh()
            If btnRemoveRecentGroup.DataBindings.Count > 0 Then
                btnRemoveRecentGroup.DataBindings(0).ReadValue()
            End If
            _groupValidation = False
            Me.DirectValidationAndNavigation()
        End If
    End Sub

    ''' <summary>
    ''' Group validation is switched on for the whole operation and switched off on both the success
    ''' and the invalid-row paths. One new row is added for every peer group with status "A", each
    ''' row taking that group's ID through _newPG_ID.
    ''' </summary>
    Private Sub btnAddRowsForAllPeerGroups_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddRowsForAllPeerGroups.Click

        _groupValidation = True
        SetFocus()
        If Not Me.CurrentBoundDetailProductPeerGroup Is Nothing AndAlso grdPeerGroupPricing.RowEditing > -1 Then
            Me.DirectValidationAndNavigation()
        End If
        If grdPeerGroupPricing.RowValid Then
            ' AddNew is aimed at the full list, as in btnAddRow_Click, before the view is
            ' refiltered to Most Recent.
            bsPeerGroupPricing.DataSource = CurrentBoundItem.cDetailProductPeerGroupList

            For Each grp As cPeerGroup In _presenter.Data.cPeerGroupList
                If grp.Status = "A" Then
                    Me._newPG_ID = grp.ID
                    bsPeerGroupPricing.AddNew()
                End If
            Next

            bsDetailProduct.ResetCurrentItem()
            Me._presenter.ReinitializeFilteredListFor1DtlProduct(CurrentBoundItem)
            Me.rdoMostRecent.Checked = True
            FilterValues(True)
            Me.grdPeerGroupPricing.CurrentCell = Me.grdPeerGroupPricing.Item(0, 0)

            bsPeerGroupPricing.CurrencyManager.Refresh()
            grdPeerGroupPricing.BeginEdit(True)
            If btnRemoveRecentGroup.DataBindings.Count > 0 Then
                btnRemoveRecentGroup.DataBindings(0).ReadValue()
            End If
            _groupValidation = False
            Me.DirectValidationAndNavigation()
        Else
            _groupValidation = False
        End If
    End Sub

    ''' <summary>
    ''' Supplies the object for every AddNew on the pricing source, so the row's peer group comes
    ''' from whatever _newPG_ID was set to just before the call.
    ''' </summary>
    Private Sub OnAddingNewPGPricing(ByVal sender As Object, ByVal e As System.ComponentModel.AddingNewEventArgs) Handles bsPeerGroupPricing.AddingNew
        e.NewObject = _presenter.CreateUPCPeerGroupPricing(Me._newPG_ID)
    End Sub

    ''' <summary>
    ''' Deletes the grid's current row after confirmation. A row that was never saved is simply
    ''' dropped, and a saved row is also put on the deleted list so the presenter can remove it from
    ''' storage.
    ''' </summary>
    Private Sub btnRemoveRow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemoveRow.Click

        Dim currentRecord As cDetailProductPeerGroup
        currentRecord = CType(grdPeerGroupPricing.CurrentRow.DataBoundItem, cDetailProductPeerGroup)

        If _presenter.ConfirmDeletion(9040, "Peer Group Pricing Entry") Then
            Dim index As Integer
            index = grdPeerGroupPricing.CurrentCell.RowIndex
            ' The row is looked up by the current cell's row index in the binding source, which
            ' lines up with the grid because the grid is bound to that source.
            Dim delRecord As cDetailProductPeerGroup = bsPeerGroupPricing.Item(index)
            If delRecord.isNew = False Then
                CurrentBoundItem.cDetailProductPeerGroupDeletedList.Add(delRecord)
            End If
            CurrentBoundItem.cDetailProductPeerGroupList.Remove(delRecord)
            bsPeerGroupPricing.Remove(grdPeerGroupPricing.CurrentRow.DataBoundItem)
            If btnRemoveRecentGroup.DataBindings.Count > 0 Then
                btnRemoveRecentGroup.DataBindings(0).ReadValue()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Validates before each cell edit starts. For the peer group column, the combo box's list is
    ''' switched to active peer groups only. If the row's peer group is not active, the first entry
    ''' is selected instead.
    ''' </summary>
    Private Sub OnEditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdPeerGroupPricing.EditingControlShowing

        If Not bsPeerGroupPricing.Current Is Nothing Then
            Me.DirectValidationAndNavigation()
        End If

        If TypeOf (grdPeerGroupPricing.EditingControl) Is ComboBox AndAlso grdPeerGroupPricing.CurrentCell.ColumnIndex = GridColumn.PeerGroup Then

            Dim pgNum As ComboBox = Nothing
            Dim selectedPG As cPeerGroup = Nothing
            Dim activePGList As ClientList(Of cPeerGroup) = Nothing

            pgNum = CType(grdPeerGroupPricing.EditingControl, ComboBox)
            selectedPG = pgNum.SelectedItem

            'set the datasource for the combo box when a pgp line is selected.
            pgNum.DisplayMember = "DisplayPeerGroupNumber"
            pgNum.ValueMember = "ID"
            activePGList = _presenter.ActivePeerGroups
            If Not activePGList Is Nothing Then
                pgNum.DataSource = activePGList
            End If

            If selectedPG.Status = "A" Then
                pgNum.SelectedItem = selectedPG
            Else
                pgNum.SelectedIndex = 0
            End If
        End If

        ' Text cells take money input: Price allows up to 4 integer digits, and Std Dev and Factor
        ' allow 2. Any other text column accepts a plain string.
        If TypeOf (grdPeerGroupPricing.EditingControl) Is TextBox Then
            Dim editBox As TextBox
            editBox = CType(grdPeerGroupPricing.EditingControl, TextBox)
            If grdPeerGroupPricing.CurrentCell.ColumnIndex = GridColumn.Price Then
                extBase.SetValueType(editBox, Infrastructure.Control.AcceptedType.MONEY)
                extBase.SetIntegerLength(editBox, 4)
            ElseIf grdPeerGroupPricing.CurrentCell.ColumnIndex = GridColumn.StandardDev Then
                extBase.SetValueType(editBox, Infrastructure.Control.AcceptedType.MONEY)
                extBase.SetIntegerLength(editBox, 2)
            ElseIf grdPeerGroupPricing.CurrentCell.ColumnIndex = GridColumn.Factor Then
                extBase.SetValueType(editBox, Infrastructure.Control.AcceptedType.MONEY)
                extBase.SetIntegerLength(editBox, 2)
            Else
                extBase.SetValueType(editBox, Infrastructure.Control.AcceptedType.STRING)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs when the detail product changes. It refilters the pricing grid, refreshes the modified
    ''' labels, and stores all four positions in the presenter so the view can return to them later.
    ''' </summary>
    Protected Overridable Sub OnCurrentChanged(ByVal sender As Object, ByVal e As EventArgs) Handles bsDetailProduct.CurrentChanged

        If Me._enableCurrentChange Then
            Me.FilterValues(True)
            Me.PopulateModDateAndUser()

            'code to retain current positions when in a different panel.
            _presenter.RecPosCategory = bsFoodCategory.Position
            _presenter.RecPosSubcategory = bsProduct.Position
            _presenter.RecPosContainer = bsProductContainer.Position
            _presenter.RecPosProdDtl = bsDetailProduct.Position

            If Not CurrentBoundItem Is Nothing Then
                If Not CurrentBoundItem.Quantity Is Nothing Then
                    ' Shows quantity and unit, formatting the quantity with at most two decimals,
                    ' so 2.5 shows as "2.5" and 16 as "16". Without a quantity only the unit
                    ' description is shown.
                    lblUOMValue.Text = CurrentBoundItem.Quantity.Value.ToString("#0.##") & " " & _presenter.GetContainerUOMDescription(CurrentBoundContainer.ContainerSizeCd)

                Else
                    lblUOMValue.Text = _presenter.GetContainerUOMDescription(CurrentBoundContainer.ContainerSizeCd)
                End If
            End If

        End If
        If btnRemoveRecentGroup.DataBindings.Count > 0 Then
            btnRemoveRecentGroup.DataBindings(0).ReadValue()
        End If

    End Sub
    ''' <summary>
    ''' Enables Add Row only for users who may add and only when an entry past the first is
    ''' selected. The grid is always refiltered to that peer group.
    ''' </summary>
    Private Sub cboPeerGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPeerGroup.SelectedIndexChanged

        If _canAdd Then
            If cboPeerGroup.SelectedIndex <= 0 Then
                btnAddRow.Enabled = False
            Else
                btnAddRow.Enabled = True
            End If
        End If
        Me.FilterValues(True)
        bsPeerGroupPricing.CurrencyManager.Refresh()

    End Sub

    ''' <summary>
    ''' Only item edits and deletions on a non-empty list trigger validation and the modified
    ''' labels. Additions do not, because the add buttons validate on their own.
    ''' </summary>
    Private Sub OnDetailListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles bsPeerGroupPricing.ListChanged

        If _enableCurrentChange Then
            If Not _presenter Is Nothing AndAlso bsPeerGroupPricing.List.Count > 0 Then
                If e.ListChangedType = ListChangedType.ItemChanged OrElse e.ListChangedType = ListChangedType.ItemDeleted Then
                    Me.DirectValidationAndNavigation()
                    Me.PopulateModDateAndUser()
                End If
            End If
        End If

    End Sub
    Private Sub grdPeerGroupPricing_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdPeerGroupPricing.CellEndEdit

        If Not bsPeerGroupPricing.Current Is Nothing Then
            DirectValidationAndNavigation()
        End If

    End Sub
    ''' <summary>
    ''' A row is editable only if it is new, or, for online EBT items, not yet sent. Remove Row is
    ''' also limited to the history view and to rows that either have an earlier pricing entry or
    ''' have no peer group.
    ''' </summary>
    Private Sub grdPeerGroupPricing_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdPeerGroupPricing.CellEnter

        Dim newRow As Boolean = False
        Dim currentRecord As cDetailProductPeerGroup
        currentRecord = CType(grdPeerGroupPricing.Rows(e.RowIndex).DataBoundItem, cDetailProductPeerGroup)
        If Not CurrentBoundItem Is Nothing Then
            If CurrentBoundItem.OnlineEBT = False Then
                newRow = currentRecord.isNew
            Else
                newRow = (Not currentRecord.SentIn)
            End If
        End If
        btnRemoveRow.Enabled = (newRow) AndAlso (currentRecord.HasPreviousPGP = True OrElse currentRecord.PG_ID.Equals(Guid.Empty)) AndAlso rdoPeerGroupHistory.Checked
        ' Row-level read-only is reset on every cell entry, so the rule above holds whichever row
        ' the user moves to.
        grdPeerGroupPricing.Rows(e.RowIndex).ReadOnly = Not newRow


    End Sub

    ''' <summary>
    ''' In Most Recent mode rows cannot be added or removed, and the peer group combo is reset to
    ''' its first entry and locked. Switching to history revalidates so the buttons follow the
    ''' validation result.
    ''' </summary>
    Private Sub rdoMostRecent_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoMostRecent.CheckedChanged
        Me.FilterValues(True)
        bsPeerGroupPricing.CurrencyManager.Refresh()
        If rdoMostRecent.Checked Then
            btnAddRow.Enabled = False
            btnRemoveRow.Enabled = False
            cboPeerGroup.SelectedIndex = 0
            cboPeerGroup.ReadOnly = True
        Else
            Me.DirectValidationAndNavigation()
        End If
        If btnRemoveRecentGroup.DataBindings.Count > 0 Then
            btnRemoveRecentGroup.DataBindings(0).ReadValue()
        End If
    End Sub

    ''' <summary>
    ''' Each Include radio change points the detail source at a different list and records the
    ''' choice as DisplayActive (0 all, 1 active, 2 inactive). One switch can raise this handler for
    ''' more than one button, and comparing with _holdFilter makes only a run that actually changes
    ''' the data member refresh and reposition.
    ''' </summary>
    Private Sub rdoInclude_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoIncludeActiveOnly.CheckedChanged, rdoIncludeInactiveOnly.CheckedChanged, rdoIncludeAll.CheckedChanged

        Dim prodDtlID As Guid = Guid.Empty

        If Not CurrentBoundItem Is Nothing Then
            prodDtlID = CurrentBoundItem.ID
        End If

        If rdoIncludeAll.Checked Then
            Me.bsDetailProduct.DataMember = ALL_DETAIL_LIST
            _presenter.DisplayActive = 0

        ElseIf rdoIncludeActiveOnly.Checked Then
            Me.bsDetailProduct.DataMember = ACTIVE_DETAIL_LIST
            _presenter.DisplayActive = 1

        ElseIf rdoIncludeInactiveOnly.Checked Then
            Me.bsDetailProduct.DataMember = INACTIVE_DETAIL_LIST
            _presenter.DisplayActive = 2
        End If

        ' After the list changes, the same detail product is found again by ID. If it is not in
        ' the new list, the position is left where the binding source put it.
        If Not Me.bsDetailProduct.DataMember = _holdFilter Then
            Me.bsDetailProduct.CurrencyManager.Refresh()
            bsPeerGroupPricing.CurrencyManager.Refresh()
            ResetProdDetailPosition(prodDtlID)
            FilterValues(True)
            PopulateModDateAndUser()
            _holdFilter = bsDetailProduct.DataMember
        End If


    End Sub
    ''' <summary>
    ''' Sorts all three detail lists of every container in the whole data set, so switching the
    ''' Include filter later keeps the order. The presenter's SortByDesc records the choice, and the
    ''' current detail product is found again by ID after sorting.
    ''' </summary>
    Private Sub rdoSortBy_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoByUPCNumber.CheckedChanged, rdoByDescription.CheckedChanged

        If rdoByUPCNumber.Checked Then
            ' _currentSort holds the DetailProductSortOrder shown. All three detail
            ' lists in every container are sorted, so switching the Include filter keeps the same
            ' order.
            If _currentSort <> DetailProductSortOrder.UPC Then
                Dim prodDtlID As Guid = Guid.Empty
                If Not CurrentBoundItem Is Nothing Then
                    prodDtlID = CurrentBoundItem.ID
                End If

                ' The navigator text is switched to match the sort key.
                Me.NavigatorControl.DisplayMember = "UPCViewStringWithDate"
                For Each fc As cFoodCategory In _presenter.Data.cFoodCategoryList
                    For Each p As cProduct In fc.cProductList
                        For Each pc As cProdContainer In p.cProdContainerList
                            pc.cDetailProductList.Sort(AddressOf pc.CompareDetailsByUPCAndEffectDt)
                            pc.cDetailActiveProductList.Sort(AddressOf pc.CompareDetailsByUPCAndEffectDt)
                            pc.cDetailInactiveProductList.Sort(AddressOf pc.CompareDetailsByUPCAndEffectDt)
                        Next
                    Next
                Next

                _currentSort = DetailProductSortOrder.UPC
                Me.bsDetailProduct.CurrencyManager.Refresh()
                bsPeerGroupPricing.CurrencyManager.Refresh()
                ResetProdDetailPosition(prodDtlID)
                _presenter.SortByDesc = False

            End If
        ElseIf rdoByDescription.Checked Then
            If _currentSort <> DetailProductSortOrder.DESCRIPTION Then
                Dim prodDtlID As Guid = Guid.Empty
                If Not CurrentBoundItem Is Nothing Then
                    prodDtlID = CurrentBoundItem.ID
                End If

                Me.NavigatorControl.DisplayMember = "DescriptionViewStringWithDate"
                For Each fc As cFoodCategory In _presenter.Data.cFoodCategoryList
                    For Each p As cProduct In fc.cProductList
                        For Each pc As cProdContainer In p.cProdContainerList
                            pc.cDetailProductList.Sort(AddressOf pc.CompareDetailsByDescAndEffectDt)
                            pc.cDetailActiveProductList.Sort(AddressOf pc.CompareDetailsByDescAndEffectDt)
                            pc.cDetailInactiveProductList.Sort(AddressOf pc.CompareDetailsByDescAndEffectDt)
                        Next
                    Next
                Next
                _currentSort = DetailProductSortOrder.DESCRIPTION
                Me.bsDetailProduct.CurrencyManager.Refresh()
                bsPeerGroupPricing.CurrencyManager.Refresh()
                ResetProdDetailPosition(prodDtlID)
                _presenter.SortByDesc = True

            End If
        End If

    End Sub

    ''' <summary>
    ''' Blocks every key except control keys and digits, so the position box accepts only a number.
    ''' </summary>
    Private Sub SubcategoryNavigatorPositionItem_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SubcategoryNavigatorPositionItem.KeyPress
        ' Only allow control and digits.
        If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) Then
            e.Handled = True
        End If

    End Sub

    Private Sub ContainerNavigatorPositionItem_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ContainerNavigatorPositionItem.KeyPress
        ' Only allow control and digits.
        If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) Then
            e.Handled = True
        End If

    End Sub

#End Region

#Region " Additional logic for View "

    ''' <summary>
    ''' Keeps the secondary navigator as wide as the form, but never narrower than its own minimum
    ''' width.
    ''' </summary>
    Private Sub UPCPeerGroupPricingView_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        Dim bngSize As Drawing.Size

        'Set the width of the Secondary Navigator to that of the form and set its new size
        bngSize = Me.Size
        Dim SecondaryWidth As Integer = bngSize.Width
        bngSize = Me.bngSecondary.Size
        bngSize.Width = SecondaryWidth
        If bngSize.Width >= Me.bngSecondary.MinimumSize.Width Then
            Me.bngSecondary.Size = bngSize
        End If
    End Sub


    ''' <summary>
    ''' Sizes the navigator combos and labels, hides the container navigator, and moves every
    ''' control below it up by its height. The grid grows by the same amount. For example, a 25-high
    ''' tertiary bar makes the header 25 shorter, raises each control by 25 and makes the grid 25
    ''' taller.
    ''' </summary>
    Private Sub FormatInitialView()

        Dim sizeObject As New Size(340, 25)
        Dim sizeLabel As New Size(140, 22)
        Me.bngPrimary.cboNavigator.Size = sizeObject
        Me.cboSubcategoryNavigator.Size = sizeObject
        Me.cboContainerNavigator.Size = sizeObject
        Me.baseNavigatorUserControl.cboNavigator.Size = sizeObject
        Me.bngPrimary.lblNavigatorLeft.Size = sizeLabel
        Me.lblNavigatorLeft.Size = sizeLabel
        Me.lblContainerNavigatorLeft.Size = sizeLabel
        Me.baseNavigatorUserControl.lblNavigatorLeft.Size = sizeLabel

        'Hide the container section of the form and move the base control up by its height
        Me.bngTertiary.Hide()

        Dim heightChangeX As Int32
        heightChangeX = Me.bngTertiary.Height
        Dim newHeight As Integer = Me.pnlHeader.Height - heightChangeX
        ' The header width is fixed at 770; only its height changes.
        Me.pnlHeader.Size = New Size(770, newHeight)

        Dim newLocation As Integer
        newLocation = Me.NavigatorControl.Location.Y - heightChangeX
        Dim size As Size = Me.NavigatorControl.BindingNavigatorPositionItem.Size
        size.Width = size.Width + 4
        Me.NavigatorControl.BindingNavigatorPositionItem.Size = size
        Me.NavigatorControl.Location = New Point(0, newLocation)
        Me.NavigatorControl.Refresh()

        'Raise the other controls on the form by the same height
        Dim itmYLoc As Integer
        Dim itmXLoc As Integer
        Dim newLocationY As Integer

        itmYLoc = Me.lblUOM.Location.Y
        itmXLoc = Me.lblUOM.Location.X
        newLocationY = itmYLoc - heightChangeX
        Me.lblUOM.Location = New Point(itmXLoc, newLocationY)

        itmYLoc = Me.lblUOMValue.Location.Y
        itmXLoc = Me.lblUOMValue.Location.X
        newLocationY = itmYLoc - heightChangeX
        Me.lblUOMValue.Location = New Point(itmXLoc, newLocationY)

        itmYLoc = Me.grpView.Location.Y
        itmXLoc = Me.grpView.Location.X
        newLocationY = itmYLoc - heightChangeX
        Me.grpView.Location = New Point(itmXLoc, newLocationY)

        itmYLoc = Me.grpInclude.Location.Y
        itmXLoc = Me.grpInclude.Location.X
        newLocationY = itmYLoc - heightChangeX
        Me.grpInclude.Location = New Point(itmXLoc, newLocationY)

        itmYLoc = Me.grpGridView.Location.Y
        itmXLoc = Me.grpGridView.Location.X
        newLocationY = itmYLoc - heightChangeX
        Me.grpGridView.Location = New Point(itmXLoc, newLocationY)

        itmYLoc = Me.lblPeerGroupPricing.Location.Y
        itmXLoc = Me.lblPeerGroupPricing.Location.X
        newLocationY = itmYLoc - heightChangeX
        Me.lblPeerGroupPricing.Location = New Point(itmXLoc, newLocationY)

        itmYLoc = Me.grdPeerGroupPricing.Location.Y
        itmXLoc = Me.grdPeerGroupPricing.Location.X
        newLocationY = itmYLoc - heightChangeX
        Me.grdPeerGroupPricing.Location = New Point(itmXLoc, newLocationY)

        'Increase the height of the grid by the same amount, leave width as is
        Dim newHeightGrid As Integer
        Dim newWidthGrid As Integer
        Dim extentHeightX As Int32
        newHeightGrid = Me.grdPeerGroupPricing.Height
        newWidthGrid = Me.grdPeerGroupPricing.Width
        extentHeightX = newHeightGrid + heightChangeX
        Me.grdPeerGroupPricing.Size = New Size(newWidthGrid, extentHeightX)

        If _presenter.FoodPricingStateType.IsEqual("PCT") Then
            Dim colWidth As Integer
            ' Under PCT pricing the Std Dev column is hidden, and the grid and its title label
            ' shrink by its width. For example, an 80 wide column turns a 657 wide grid into 577.
            colWidth = grdPeerGroupPricing.Columns(GridColumn.StandardDev).Width
            grdPeerGroupPricing.Columns(GridColumn.StandardDev).Visible = False
            Dim newSize As New Size(Me.grdPeerGroupPricing.Width - colWidth, Me.grdPeerGroupPricing.Height)
            Me.grdPeerGroupPricing.Size = newSize
            newSize = New Size(Me.lblPeerGroupPricing.Width - colWidth, Me.lblPeerGroupPricing.Height)
            Me.lblPeerGroupPricing.Size = newSize
        End If

        'Set the visual styles for the grid column headers
        'to those of the datagrid for the category/subcategory
        'screens.
        Dim headerStyle As New DataGridViewCellStyle
        headerStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        headerStyle.BackColor = System.Drawing.Color.MidnightBlue
        headerStyle.Font = New Font("Tahoma", 8.0!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        headerStyle.ForeColor = System.Drawing.Color.WhiteSmoke
        headerStyle.WrapMode = DataGridViewTriState.[False]


        'assign style to grid headers
        Me.grdPeerGroupPricing.ColumnHeadersDefaultCellStyle = headerStyle

        'Set the initial state of the sort, active filter and effective date radio buttons
        If _presenter.SortByDesc = False Then
            Me.rdoByUPCNumber.Checked = True
        Else
            Me.rdoByDescription.Checked = True
        End If

        If _presenter.IncludeAllDetails Then
            rdoIncludeAll.Checked = True
        Else
            If _presenter.DisplayActive = 0 Then
                Me.rdoIncludeAll.Checked = True
            ElseIf _presenter.DisplayActive = 2 Then
                Me.rdoIncludeInactiveOnly.Checked = True
            Else
                Me.rdoIncludeActiveOnly.Checked = True
            End If
        End If
        ' Applies again the position saved by the positional BindData, which the radio changes
        ' above may have moved.
        Me.bsDetailProduct.Position = _upcStartPosition

    End Sub

    'Validate on navigate away
    Private Function DirectValidationAndNavigation() As Boolean

        ' Validation runs only when there is a detail product, its pricing list has rows and the
        ' user may edit. Items whose view end date is today or earlier are treated as past and
        ' skip straight to the fallback at the end.
        If (Not Me.CurrentBoundItem Is Nothing) AndAlso (Not bsPeerGroupPricing.List Is Nothing) AndAlso (bsPeerGroupPricing.List.Count > 0) AndAlso _canEdit Then

            'Check the view end date to see if the record is CURRENT or PAST
            If CurrentBoundItem.ViewEndDate Is Nothing OrElse CurrentBoundItem.ViewEndDate.Value > Now.Date Then
                ' DoFullValidation returns a stage. At 0 everything is valid and all navigation
                ' stays open. At 1 the current row is valid but navigation is locked. Above 1 the
                ' row is also marked invalid, which blocks the add buttons.
                Dim setStage As Byte = _presenter.DoFullValidation(Me.CurrentBoundItem, Me.CurrentBoundDetailProductPeerGroup, _groupValidation, Me.rdoPeerGroupHistory.Checked)

                grdPeerGroupPricing.RowValid = (setStage <= 1)
                Dim enableCriteria As Boolean = (setStage = 0)

                ' Copies edits from the filtered list back into the detail product's full pricing
                ' list.
                CurrentBoundItem.UpdateDPPeerGroupsFromFiltered()
                Me.NavigatorControl.EnableNavigation = enableCriteria
                ' Subcategory Next and Previous need both a valid state and a neighbour. At the
                ' last of 5 subcategories, position 4, Next stays off.
                Me.bngSecondary.MoveNextItem.Enabled = (enableCriteria And (bsProduct.Position < (bsProduct.Count - 1)))
                Me.bngSecondary.MovePreviousItem.Enabled = (enableCriteria And (bsProduct.Position > 0))
                Me.cboSubcategoryNavigator.Enabled = (enableCriteria)
                Me.SubcategoryNavigatorPositionItem.ReadOnly = (Not enableCriteria)
                Me.bngPrimary.EnableNavigation = enableCriteria
                grpView.Enabled = enableCriteria
                grpInclude.Enabled = enableCriteria
                grpGridView.Enabled = enableCriteria
                Dim rowPos As Integer = 0

                If grdPeerGroupPricing.RowCount > 0 Then
                    rowPos = grdPeerGroupPricing.Rows.IndexOf(grdPeerGroupPricing.CurrentRow)
                End If

                If Not Me.rdoMostRecent.Checked Then
                    ' Remove stays enabled while invalid only if the presenter reports no
                    ' multi-row errors. The current row must also be new (or unsent for online
                    ' EBT) and have an earlier entry or no peer group, which is the same rule as
                    ' in CellEnter.
                    btnRemoveRow.Enabled = ((enableCriteria OrElse Not _presenter.MultiRowErrors) AndAlso CurrentBoundItem.cDetailProductPeerGroupList.Count > 0 AndAlso grdPeerGroupPricing.RowCount > 0 AndAlso ((CurrentBoundItem.OnlineEBT = False AndAlso (CType(grdPeerGroupPricing.Rows(rowPos).DataBoundItem, cDetailProductPeerGroup).isNew)) OrElse (CurrentBoundItem.OnlineEBT AndAlso CType(grdPeerGroupPricing.Rows(rowPos).DataBoundItem, cDetailProductPeerGroup).SentIn = False)) AndAlso (CType(grdPeerGroupPricing.Rows(rowPos).DataBoundItem, cDetailProductPeerGroup).HasPreviousPGP OrElse CType(grdPeerGroupPricing.Rows(rowPos).DataBoundItem, cDetailProductPeerGroup).PG_ID.Equals(Guid.Empty)))
                    cboPeerGroup.ReadOnly = (Not enableCriteria)
                    btnAddRow.Enabled = enableCriteria


                End If
                btnAddRowsForAllPeerGroups.Enabled = enableCriteria

                Return enableCriteria
            End If
        End If
        ' Fallback when no validation applies: the combo is unlocked, and the presenter validates
        ' with no item, in group mode. The function returns True when that call gives a non-zero
        ' stage.
        cboPeerGroup.ReadOnly = False
        DirectValidationAndNavigation = (_presenter.DoFullValidation(Nothing, Nothing, True, rdoPeerGroupHistory.Checked) <> 0)

    End Function

    ''' <summary>
    ''' Shows the user and date of the pricing entry with the latest ModifyDt. Because the
    ''' comparison is strict, the first of several entries with equal dates wins, and with no
    ''' entries both labels are left blank.
    ''' </summary>
    Private Sub PopulateModDateAndUser()
        Dim pgModUser As String = String.Empty
        Dim pgDate As Date = Date.MinValue
        Dim pgpModDate As String = String.Empty

        If Not CurrentBoundItem Is Nothing Then
            For Each pg As cDetailProductPeerGroup In CurrentBoundItem.cDetailProductPeerGroupList
                If pg.ModifyDt > pgDate Then
                    pgDate = pg.ModifyDt
                    pgModUser = pg.ModifiedUserName
                    pgpModDate = pg.ModifiedDate
                End If
            Next
        End If

        lblmodifiedDate.Text = pgpModDate
        lblModifiedUser.Text = pgModUser

    End Sub

    ''' <summary>
    ''' Rebuilds the grid's filtered list from the full pricing list. With no detail product, all
    ''' editing and view controls are turned off. Otherwise the filter uses the selected peer group,
    ''' when it is neither Nothing nor Guid.Empty, and the Most Recent flag. Passing False skips
    ''' re-sorting so a freshly added row stays last.
    ''' </summary>
    Private Sub FilterValues(ByVal sort As Boolean)
        If _bound Then
            If Me.CurrentBoundItem Is Nothing Then
                Me.btnAddRowsForAllPeerGroups.Enabled = False
                Me.btnAddRow.Enabled = False
                Me.btnRemoveRow.Enabled = False
                Me.grdPeerGroupPricing.DataSource = Nothing
                Me.rdoMostRecent.Enabled = False
                Me.rdoPeerGroupHistory.Enabled = False
                Me.rdoByDescription.Enabled = False
                Me.rdoByUPCNumber.Enabled = False
            Else
                ' The online EBT flag is set on the item each time, from the presenter's delivery
                ' type, because the row rules below depend on it.
                Me.CurrentBoundItem.OnlineEBT = _presenter.EBTDeliveryType.IsEqual("Online")
                Dim filterTable As Hashtable = New Hashtable

                If Not Me.cboPeerGroup.SelectedValue Is Nothing AndAlso Not Me.cboPeerGroup.SelectedValue.Equals(Guid.Empty) Then
                    filterTable.Add("PG_ID", cboPeerGroup.SelectedValue)
                End If
                If rdoMostRecent.Checked Then
                    filterTable.Add("MostRecent", True)
                End If
                ' The grid is unbound while the lists are sorted and rebuilt, and bound again
                ' afterwards.
                Me.grdPeerGroupPricing.DataSource = Nothing
                If sort Then
                    _presenter.PopulatePGNumber(CurrentBoundItem)
                    CurrentBoundItem.SortDetailProductPeerGroups()

                End If
                ' A detail product without pricing rows first has its active and inactive lists
                ' set up by the presenter.
                If (CurrentBoundItem.cDetailProductPeerGroupList Is Nothing OrElse CurrentBoundItem.cDetailProductPeerGroupList.Count = 0) Then
                    _presenter.InitializeActiveInactiveLists(CurrentBoundContainer, CurrentBoundItem)
                End If

                CurrentBoundItem.cDetailProductPeerGroupFilteredList.Clear()
                CurrentBoundItem.cDetailProductPeerGroupList.FindIntheList(filterTable, CurrentBoundItem.cDetailProductPeerGroupFilteredList)
                Me.bsPeerGroupPricing.DataSource = CurrentBoundItem.cDetailProductPeerGroupFilteredList
                Me.grdPeerGroupPricing.DataSource = Me.bsPeerGroupPricing
                ' Editing needs add rights and a detail list other than inactive-only
                ' (DisplayActive 0 or 1). Otherwise the grid is read-only and all add and remove
                ' buttons are off.
                If Me._canAdd AndAlso _presenter.DisplayActive < 2 Then
                    Dim rowPos As Integer = 0

                    If grdPeerGroupPricing.RowCount > 0 Then
                        rowPos = grdPeerGroupPricing.Rows.IndexOf(grdPeerGroupPricing.CurrentRow)
                    End If

                    Me.grdPeerGroupPricing.ReadOnly = False
                    Me.btnAddRowsForAllPeerGroups.Enabled = True
                    ' In Most Recent mode the Add and Remove settings are left unchanged, since
                    ' rdoMostRecent_CheckedChanged turns them off.
                    If Not Me.rdoMostRecent.Checked Then
                        Me.btnRemoveRow.Enabled = CurrentBoundItem.cDetailProductPeerGroupList.Count > 0 AndAlso _
                                                  grdPeerGroupPricing.RowCount > 0 AndAlso _
                                                  ((CurrentBoundItem.OnlineEBT = False AndAlso (CType(grdPeerGroupPricing.Rows(rowPos).DataBoundItem, cDetailProductPeerGroup).isNew)) OrElse _
                                                  (CurrentBoundItem.OnlineEBT AndAlso CType(grdPeerGroupPricing.Rows(rowPos).DataBoundItem, cDetailProductPeerGroup).SentIn = False)) AndAlso _
                                                  (CType(grdPeerGroupPricing.Rows(rowPos).DataBoundItem, cDetailProductPeerGroup).HasPreviousPGP OrElse CType(grdPeerGroupPricing.Rows(rowPos).DataBoundItem, cDetailProductPeerGroup).PG_ID.Equals(Guid.Empty))
                        'enable peer group combo box
                        Me.cboPeerGroup.ReadOnly = False
                        Me.btnAddRow.Enabled = True
                    End If
                Else
                    Me.grdPeerGroupPricing.ReadOnly = True
                    Me.btnAddRowsForAllPeerGroups.Enabled = False
                    Me.btnRemoveRow.Enabled = False
                    Me.btnAddRow.Enabled = False
                End If

                Me.rdoMostRecent.Enabled = True
                Me.rdoPeerGroupHistory.Enabled = True
                Me.rdoByDescription.Enabled = True
                Me.rdoByUPCNumber.Enabled = True

            End If
        End If

    End Sub

    ''' <summary>
    ''' Finds the detail product with this ID by a linear scan and moves to it. Guid.Empty or an ID
    ''' that is not found leaves the position unchanged.
    ''' </summary>
    Private Sub ResetProdDetailPosition(ByVal id As Guid)
        If id <> Guid.Empty Then
            Dim pos As Integer
            For pos = 0 To Me.bsDetailProduct.Count - 1
                If CType(Me.bsDetailProduct.Item(pos), cDetailProduct).ID = id Then
                    Me.bsDetailProduct.Position = pos
                    Exit For
                End If
            Next
        End If
    End Sub

#End Region

End Class
End Namespace
