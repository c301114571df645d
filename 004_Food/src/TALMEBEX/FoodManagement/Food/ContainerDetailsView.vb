' Shows and edits product containers in a three-level hierarchy: food category, product
' (subcategory) and container. Three chained BindingSources carry the data: categories from the
' presenter, then the current category's products, then the current product's containers. The
' injected presenter supplies data, security, rules and validation. It also records the last
' category, product and container positions, which the CurrentChanged handlers compare against to
' tell a real move from a refresh. The _changingFormat flag starts True and stays True until
' FormatInitialView runs at the end of OnLoad. It is set again around rebinding and enable/disable
' toggles so those handlers ignore the changes that this code makes itself.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports Microsoft.Practices.ObjectBuilder
Imports TALMEBEX.Infrastructure.Control
Imports TALMEBEX.Infrastructure.Layout

Namespace TALMEBEX.FoodManagement.Food
''' <summary>
''' Hosted screen that implements IContainerDetailsView, so the presenter drives binding, read-only
''' state, focus and closing through that interface.
''' </summary>
<SmartPart()> _
Public Class ContainerDetailsView
    Inherits BaseClass_HeaderNavigator_Form
    Implements IContainerDetailsView

    Sub New()
        MyBase.New()
        InitializeComponent()
        ' The member names match the list properties read elsewhere: cProductList on a category
        ' and cProdContainerList on a product.
        KeepDataMember(Me.bsFoodCategory, "cFoodCategoryList")
        KeepDataMember(Me.bsProduct, "cProductList")
        KeepDataMember(Me.bsProductContainer, "cProdContainerList")
        ' Not top level, so the form can be placed inside another container rather than shown as
        ' its own window.
        Me.TopLevel = False

        Me.baseNavigatorUserControl.NavigatorDeleteIsUsed = False

    End Sub

#Region "BindingContext Properties"
    ''' <summary>
    ''' ObjectBuilder creates a fresh presenter here. The setter hands the view back to it, and
    ''' OnLoad and OnShown depend on _presenter being set first.
    ''' </summary>
    <CreateNew()> _
    Public WriteOnly Property Presenter() As ContainerDetailsViewPresenter
        Set(ByVal value As ContainerDetailsViewPresenter)
            _presenter = value
            _presenter.View = Me
        End Set
    End Property

#End Region

#Region "Public Properties"
    Friend ReadOnly Property CurrentBoundCategory() As [Interface].BusinessEntities.cFoodCategory Implements IContainerDetailsView.CurrentBoundCategory
        Get
            ' BindingSource.Current is Nothing when the list is empty, so this and the two
            ' properties below return Nothing for an empty level.
            Return CType(bsFoodCategory.Current, [Interface].BusinessEntities.cFoodCategory)
        End Get
    End Property
    Friend ReadOnly Property CurrentBoundSubcategory() As [Interface].BusinessEntities.cProduct Implements IContainerDetailsView.CurrentBoundSubcategory
        Get
            Return CType(bsProduct.Current, [Interface].BusinessEntities.cProduct)
        End Get
    End Property
    Friend ReadOnly Property CurrentBoundItem() As [Interface].BusinessEntities.cProdContainer Implements IContainerDetailsView.CurrentBoundItem
        Get
            Return CType(bsProductContainer.Current, [Interface].BusinessEntities.cProdContainer)
        End Get
    End Property
    ''' <summary>
    ''' Exposed so BindData(lastID) can save and restore category and subcategory positions across a
    ''' rebind.
    ''' </summary>
    Friend ReadOnly Property CategoryBinder() As BindingSource Implements IContainerDetailsView.CategoryBinder
        Get
            Return bsFoodCategory
        End Get
    End Property
    Friend ReadOnly Property SubcategoryBinder() As BindingSource Implements IContainerDetailsView.SubcategoryBinder
        Get
            Return bsProduct
        End Get
    End Property
#End Region

#Region "Override Event Handlers"
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

        ' The form opens read-only. The order matters: the presenter is told the view is ready
        ' before the base load, and FormatInitialView runs last, clearing _changingFormat so the
        ' binding handlers start reacting only after load.
        Me.MakeReadOnly(True) 'Read only when first load
        _presenter.OnViewReady()

        MyBase.OnLoad(e)
        'Format initial view
        Me.FormatInitialView()

    End Sub
    Protected Overrides Sub OnMoveNextItemClick()
        MyBase.OnMoveNextItemClick()
        ' Flags that a move button fired, so the next Navigating format skips its extra reset and
        ' combo resync. FormatView clears the flag again.
        _moveEvent = True
    End Sub
    Protected Overrides Sub OnMovePreviousItemClick()
        MyBase.OnMovePreviousItemClick()
        _moveEvent = True
    End Sub
    Protected Overrides Sub OnAddNewItemClick()
        ' Moves focus to the hidden focus box so whichever data control was being edited loses
        ' focus before the base add handler runs.
        Me.SetFocus()

        MyBase.OnAddNewItemClick()

    End Sub
    Protected Overrides Sub OnEditItemClick()
        Me.SetFocus()
        MyBase.OnEditItemClick()
        Me.FormatView(FormatType.Editing)

        'Enable the entire navigator when edit is clicked
        Me.NavigatorControl.EnableNavigation = True

        ' Under "EBT" the optional food and equivalent quantity controls are hidden by
        ' FormatInitialView, so their rules are skipped.
        If _presenter.StateFoodDeliveryType <> "EBT" Then
            'Set the correct format for the optional food and equivalent quantity
            Me.FormatEquivalentQuantities()
        End If

        If DirectValidationAndNavigation() Then
            'The item is valid - change the color of the navigator to gray
            Me.FormatView(FormatType.ValidatedTrue)
        Else
            'Change the format color only
            Me.FormatView(FormatType.ValidatedFalse)
        End If

        txtContainerDescription.Focus()
    End Sub
    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)

        ' Rights come from the presenter for this view's name. With no security object, add, edit
        ' and delete are all denied.
        Dim security As Infrastructure.Interface.IUnitAccess = _presenter.SetSecurity(Me.ViewName)

        If Not security Is Nothing Then
            _canAdd = security.CanAdd
            _canEdit = security.CanEdit
            _canDelete = security.CanDelete
        Else
            _canAdd = False
            _canEdit = False
            _canDelete = False
        End If

        MyBase.OnShown(e)

        ' The Navigating format also runs CheckContainerLimitForAdd, which reads _canAdd and
        ' _canEdit. That is why the flags are filled in before this point.
        If _canEdit Then            'If the UnitAdmin can't edit, they shouldn't have the ability to alter their screen view
            Me.FormatView(FormatType.Navigating)
        End If

    End Sub

#End Region

#Region "Public Methods"
    Public Sub BindData() Implements IContainerDetailsView.BindData


        ' Chaining each source to the one above makes the product list follow the current category
        ' and the container list follow the current product. Rebinding resets positions, which is
        ' why the overloads below restore them.
        Me.bsFoodCategory.DataSource = _presenter.Data
        Me.bsProduct.DataSource = Me.bsFoodCategory
        Me.bsProductContainer.DataSource = Me.bsProduct

        Me.bngPrimary.DisplayMember = "CategoryDisplayNumberAndName"
        Me.bngPrimary.ValueMember = "FoodCategoryID"

        Me.cboSubcategoryNavigator.ComboBox.DisplayMember = "SubcategoryDisplayNumber"
        Me.cboSubcategoryNavigator.ComboBox.ValueMember = "ID"
        Me.cboSubcategoryNavigator.ComboBox.DataSource = Me.bsProduct

        Me.NavigatorControl.DisplayMember = "FIDc"
        Me.NavigatorControl.ValueMember = "ID"

        'Set up and bind screen container table controls
        Me.cboUnitOfMeasure.DataBindings.Clear()
        ' The combo stores AssignedCd and shows LongDc. MyList holds all size codes and
        ' MyActiveList the active ones, and SelectedValue writes the code into ContainerSizeCd.
        Me.cboUnitOfMeasure.ValueMember = "AssignedCd"
        Me.cboUnitOfMeasure.DisplayMember = "LongDc"
        cboUnitOfMeasure.MyList = _presenter.ContainerSizeCodes
        cboUnitOfMeasure.MyActiveList = _presenter.ActiveContainerSizeCodes
        Me.cboUnitOfMeasure.DataBindings.Add(New WicBinding("SelectedValue", bsProductContainer, "ContainerSizeCd", True))

        Me.cboOptionalFood.DataBindings.Clear()
        ' The optional food combo stores the chosen container's ID in ScreenOPCon_ID through
        ' NullableValue, so an empty choice can map to no value.
        Me.cboOptionalFood.ValueMember = "ID"
        Me.cboOptionalFood.DisplayMember = "FIDc"
        cboOptionalFood.MyList = _presenter.OptionalFoodContainers
        cboOptionalFood.MyActiveList = _presenter.ActiveOptionalFoodContainers
        Me.cboOptionalFood.DataBindings.Add(New WicBinding("NullableValue", bsProductContainer, "ScreenOPCon_ID", True))

    End Sub
    ''' <summary>
    ''' Rebinds after the add dialog and moves to the container whose ID matches lastID. If no
    ''' container matches, the container position stays where the rebind left it.
    ''' </summary>
    Public Sub BindData(ByVal lastID As Guid) Implements IContainerDetailsView.BindData

        Dim formerCategory As Integer
        Dim formerSubcategory As Integer
        Dim count As Integer


        ' Suppresses the CurrentChanged handlers while positions jump through intermediate values
        ' during rebinding.
        _changingFormat = True

        formerCategory = Me.CategoryBinder.Position
        formerSubcategory = Me.SubcategoryBinder.Position
        Me.BindData()  'Bind the control again
        ' The category is restored before the subcategory because the product list depends on the
        ' current category. Reversing the order would set the position in the wrong product list.
        Me.CategoryBinder.Position = formerCategory
        Me.SubcategoryBinder.Position = formerSubcategory
        Me.NavigatorControl.ResetCurrent()
        Me.NavigatorControl.EnableNavigation = True

        'If Items collection has been populated, loop through it until an item matches
        'the ID passed back from the Add dialog.  Once Match is found, get the position of the Item
        'in the Products collection.  Using that index, set the navigates' BindingSource position.
        For count = 0 To bsProductContainer.Count - 1
            ' Linear search by ID. For example, if the fourth container matches, Position becomes
            ' 3 and the loop stops at that first match.
            If CType(bsProductContainer.Item(count), [Interface].BusinessEntities.cProdContainer).ID = lastID Then
                bsProductContainer.Position = count
                Exit For
            End If
        Next

        'bind the screen after setting the item's position 
        _changingFormat = False
        Me.FormatView(FormatType.Navigating)

    End Sub

    ''' <summary>
    ''' Rebinds and restores all three positions. They are set top-down so each child list belongs
    ''' to the restored parent. There is no _changingFormat guard here, so the CurrentChanged
    ''' handlers run as the positions change.
    ''' </summary>
    Public Sub BindData(ByVal posCtg As Integer, ByVal posSubctg As Integer, ByVal posContainer As Integer) Implements IContainerDetailsView.BindData
        Me.BindData()

        Me.bsFoodCategory.Position = posCtg
        Me.bsProduct.Position = posSubctg
        Me.bsProductContainer.Position = posContainer

        Me.FormatView(FormatType.Navigating)

    End Sub
    Public Sub SetFocus() Implements IContainerDetailsView.SetFocus
        ' txtFocus is the neutral control used to pull focus off the data fields.
        Me.txtFocus.Focus()
    End Sub

#End Region

#Region "MakeReadOnly Methods"
    ''' <summary>
    ''' Toggles edit mode: value True locks the fields, False opens them. Each field follows the
    ''' same pattern: ReadOnly, TabStop, its required marker on the label, and ClearUndo when
    ''' locking so undo cannot bring back text typed during the edit.
    ''' </summary>
    Protected Overrides Sub MakeReadOnly(ByVal value As Boolean) Implements IContainerDetailsView.MakeReadOnly

        'Container description textbox
        Me.txtContainerDescription.ReadOnly = value
        Me.txtContainerDescription.TabStop = Not value
        Me.extBase.SetRequired(Me.lblContainerDescription, Not value)
        If value Then
            Me.txtContainerDescription.ClearUndo()
        End If

        'Effective and end dates
        Me.dtmEffectiveDate.ReadOnly = value
        Me.dtmEffectiveDate.TabStop = Not value
        Me.extBase.SetRequired(Me.lblEffectiveDate, Not value)

        Me.dtmEndDate.ReadOnly = value
        Me.dtmEndDate.TabStop = Not value
        Me.extBase.SetRequired(Me.lblEndDate, Not value)

        'Unit of measure combobox
        Me.cboUnitOfMeasure.ReadOnly = value
        Me.extBase.SetRequired(Me.lblUnitOfMeasure, Not value)

        'Units per container and calculate size button
        Me.txtUnitsPerContainer.ReadOnly = value
        Me.txtUnitsPerContainer.TabStop = Not value
        Me.extBase.SetRequired(Me.lblUnitsPerContainer, Not value)
        If value Then
            Me.txtUnitsPerContainer.ClearUndo()
        End If

        Me.btnCalcSizeUnitsPerContainer.Enabled = Not value

        'Prepared size prepared size (fluid ounces only) and calculate size button
        Me.txtFluidOunces.ReadOnly = value
        Me.txtFluidOunces.TabStop = Not value
        If value Then
            Me.txtFluidOunces.ClearUndo()
        End If

        Me.btnCalculateSizePreparedSize.Enabled = Not value

        'Price survey overrides minimum and maximum
        Me.txtMaximumOverride.ReadOnly = value
        Me.txtMaximumOverride.TabStop = Not value
        If value Then
            Me.txtMaximumOverride.ClearUndo()
        End If
        Me.txtMinimumOverride.ReadOnly = value
        Me.txtMinimumOverride.TabStop = Not value
        If value Then
            Me.txtMinimumOverride.ClearUndo()
        End If

        ' Optional food and equivalent quantity obey the category's CashValueVoucherIn. When it is
        ' True, both stay locked in either mode. When it is False, null, or there is no category,
        ' the combo follows value, while the quantity box is only touched when locking and is left
        ' to FormatEquivalentQuantities when editing starts.
        If _presenter.StateFoodDeliveryType <> "EBT" Then
            'Food_Delivery is not EBT
            'Implement Rules for food combo box and equivalent quantity

            'If not coverted to  null for the first time if true, set their current contents to empty
            If Not CurrentBoundCategory Is Nothing Then
                If CurrentBoundCategory.CashValueVoucherIn.HasValue Then
                    If CurrentBoundCategory.CashValueVoucherIn.Value Then
                        ' Only on entering edit mode: the item's optional food link is cleared to
                        ' Guid.Empty and its equivalent rate to Nothing, so a voucher category
                        ' never keeps them.
                        If Not value Then
                            If Not CurrentBoundItem Is Nothing Then
                                'Clear their current contents  (it should be null) 
                                CurrentBoundItem.OPCon_ID = System.Guid.Empty
                                'Need to set the selected index manually since we are binding
                                'a non-null foreign key with the combobox.
                                Me.cboOptionalFood.SelectedIndex = 0

                                CurrentBoundItem.OPCon_OptEquivalentRt = Nothing
                                Me.txtEquivalentQuantity.Text = String.Empty
                            End If
                        End If

                        cboOptionalFood.ReadOnly = True
                        txtEquivalentQuantity.Enabled = False
                        txtEquivalentQuantity.ReadOnly = True
                        txtEquivalentQuantity.TabStop = False
                    Else
                        'cash_value_voucher_in is false
                        cboOptionalFood.ReadOnly = value
                        If value Then
                            txtEquivalentQuantity.Enabled = True
                            txtEquivalentQuantity.ReadOnly = value
                            txtEquivalentQuantity.TabStop = Not value
                            txtEquivalentQuantity.ClearUndo()
                        End If
                    End If
                Else
                    'cash_value_voucher_in is null
                    cboOptionalFood.ReadOnly = value
                    If value Then
                        txtEquivalentQuantity.Enabled = True
                        txtEquivalentQuantity.ReadOnly = value
                        txtEquivalentQuantity.TabStop = Not value
                        txtEquivalentQuantity.ClearUndo()
                    End If
                End If
            Else
                'The category is null
                cboOptionalFood.ReadOnly = value
                If value Then
                    txtEquivalentQuantity.Enabled = True
                    txtEquivalentQuantity.ReadOnly = value
                    txtEquivalentQuantity.TabStop = Not value
                    txtEquivalentQuantity.ClearUndo()
                End If

            End If
        End If
        ' The direct-ship checkbox rules apply only when DirectShipFoodItems is "yes", ignoring
        ' case and surrounding spaces. When the category's CashValueVoucherIn is True, the box is
        ' disabled, and entering edit unchecks it on both screen and item.
        If Not _presenter.DirectShipFoodItems Is Nothing AndAlso _presenter.DirectShipFoodItems.Trim.ToLower = "yes" Then
            'Implement Rules DirectShipCandidateIn check box
            If Not CurrentBoundCategory Is Nothing Then
                If CurrentBoundCategory.CashValueVoucherIn.HasValue Then
                    If CurrentBoundCategory.CashValueVoucherIn.Value Then
                        'If false then uncheck current contents of the check box
                        chkDirectShipCandidate.Enabled = False
                        If Not value Then
                            If Not Me.CurrentBoundItem Is Nothing Then
                                Me.chkDirectShipCandidate.Checked = False
                                Me.CurrentBoundItem.DirectShipCandidateIn = False
                            End If
                        End If
                    Else
                        'cash_value_voucher_in is out there but false
                        chkDirectShipCandidate.Enabled = Not value
                    End If
                Else
                    'CASH_VALUE_VOUCHER_IN is null
                    chkDirectShipCandidate.Enabled = Not value
                End If
            Else
                'The Category is null
                chkDirectShipCandidate.Enabled = Not value

            End If
        End If

        'Equivalent quantity
        If value Then
            extBase.SetRequired(lblEquivalentQuantity, False)
        Else
            If cboOptionalFood.SelectedIndex = 0 Then
                extBase.SetRequired(lblEquivalentQuantity, False)
            Else
                extBase.SetRequired(lblEquivalentQuantity, True)
            End If
        End If

        ' The checkboxes have no ReadOnly, so they are locked through Enabled instead.
        Me.chkAllowCombineAverage.Enabled = Not value
        Me.chkProrateToZero.Enabled = Not value

        'Prorations
        txtProrate2Pct.ReadOnly = value
        Me.txtProrate2Pct.TabStop = Not value
        extBase.SetRequired(lblProrate2Pct, Not value)
        If value Then
            txtProrate2Pct.ClearUndo()
        End If

        txtProrate1Pct.ReadOnly = value
        txtProrate1Pct.TabStop = Not value
        extBase.SetRequired(lblProrate1Pct, Not value)
        If value Then
            txtProrate1Pct.ClearUndo()
        End If

    End Sub

#End Region

#Region "CLose Method"
    ''' <summary>
    ''' Stops list change notifications and drops the three sources, children first. In VB,
    ''' assigning Nothing to a WithEvents field also detaches its Handles-clause handlers.
    ''' </summary>
    Private Sub PrepareToClose() Implements IContainerDetailsView.PrepareToClose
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

    ''' <summary>
    ''' Runs on each container move. A new (isNew) item is formatted as Adding and validated at
    ''' once. Otherwise the Navigating format runs only if any of the three positions differs from
    ''' the presenter's record. The current positions are then recorded.
    ''' </summary>
    Protected Overridable Sub OnCurrentChanged(ByVal sender As Object, ByVal e As EventArgs) Handles bsProductContainer.CurrentChanged
        Dim newItemVerified As Boolean = False
        Dim valid As Boolean = False

        If Not Me._changingFormat Then

            If _enableValidate Then
                If Not _presenter Is Nothing Then
                    If Not Me.NavigatorControl.BindingSource Is Nothing Then
                        If Not Me.CurrentBoundItem Is Nothing Then
                            If Me.CurrentBoundItem.isNew Then
                                newItemVerified = True

                                Me.FormatView(FormatType.Adding)
                                valid = DirectValidationAndNavigation()
                            End If
                        End If
                    End If
                End If
            End If
            If newItemVerified Then
                If valid Then
                    Me.FormatView(FormatType.ValidatedTrue)
                Else
                    Me.FormatView(FormatType.ValidatedFalse)
                End If
            Else
                ' For example, a recorded 2,0,5 against current 2,0,6 reformats. A CurrentChanged
                ' event at the same 2,0,5 changes nothing.
                If _presenter.RecPosCategory <> bsFoodCategory.Position _
                Or _presenter.RecPosSubcategory <> bsProduct.Position _
                Or _presenter.RecPosContainer <> bsProductContainer.Position Then
                    Me.FormatView(FormatType.Navigating)
                End If
            End If

            _presenter.RecPosCategory = bsFoodCategory.Position
            _presenter.RecPosSubcategory = bsProduct.Position
            _presenter.RecPosContainer = bsProductContainer.Position
        End If

    End Sub

#Region "Private Data"

    'Filled in from Presenter
    Private _presenter As ContainerDetailsViewPresenter = Nothing

    Private Enum FormatType
        Navigating = 1
        Editing = 2
        Adding = 3
        ValidatedTrue = 4
        ValidatedFalse = 5
    End Enum

    ''' <summary>
    ''' Starts True so the binding handlers stay quiet until FormatInitialView finishes. It is also
    ''' set briefly around toggles that can raise CurrentChanged.
    ''' </summary>
    Private _changingFormat As Boolean = True
    ''' <summary>
    ''' Set by the move buttons and cleared by the Navigating format. It prevents a second navigator
    ''' reset after a button move.
    ''' </summary>
    Private _moveEvent As Boolean = False
#End Region

#Region "Binding Source Event Handlers"
    Private Sub OnCategoryChanged(ByVal sender As Object, ByVal e As EventArgs) Handles bsFoodCategory.CurrentChanged
        If Not _changingFormat Then

            ' A category with no products gets the Navigating format, which disables add and edit,
            ' and validation is switched off. CurrentBoundCategory is not checked for Nothing
            ' here.
            If CurrentBoundCategory.cProductList.Count <= 0 Then
                'Must check before BindingData due to ChangingFormat to FALSE
                Me.FormatView(FormatType.Navigating)
                _enableValidate = False
            End If

        End If

    End Sub
    Private Sub OnProductChanged(ByVal sender As Object, ByVal e As EventArgs) Handles bsProduct.CurrentChanged
        If Not _changingFormat Then

            ' Switching products sends the container navigator back to its first row before
            ' checking for an empty product.
            Me.NavigatorControl.ResetCurrent()  'Called to reset navigator position of other Entities to the first row
            If Not CurrentBoundSubcategory Is Nothing Then
                If CurrentBoundSubcategory.cProdContainerList.Count <= 0 Then
                    Me.FormatView(FormatType.Navigating)
                    _enableValidate = False
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' The presenter builds each new container, so the defaults and delivery-type rules come from
    ''' it rather than from a plain constructor.
    ''' </summary>
    Private Sub OnAddingNewContainer(ByVal sender As Object, ByVal e As System.ComponentModel.AddingNewEventArgs) _
    Handles bsProductContainer.AddingNew

        'Implement Food Delivery Type Rules
        e.NewObject = _presenter.CreateProductContainer

        'Set focus to first textbox on add new
        Me.txtContainerDescription.Focus()

        'Implement rules for equivalent quantity
        If _presenter.StateFoodDeliveryType <> "EBT" Then

            ' Outside "EBT" the equivalent quantity stays locked on a new item until an optional
            ' food is picked and FormatEquivalentQuantities opens it.
            txtEquivalentQuantity.Enabled = False
            txtEquivalentQuantity.ReadOnly = True

        End If

    End Sub
    ''' <summary>
    ''' Revalidates as soon as the current container is added or changed, so the navigator state
    ''' reflects validity right away.
    ''' </summary>
    Private Sub OnListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) _
    Handles bsProductContainer.ListChanged
        Dim valid As Boolean

        'Special case control to validate and change view format for successor (created) and predecessor (ended) objects
        ' when adding a new object or ending one (real time - after validation)
        If Not _presenter Is Nothing Then
            If _enableValidate Then
                If e.ListChangedType = System.ComponentModel.ListChangedType.ItemAdded _
                Or e.ListChangedType = System.ComponentModel.ListChangedType.ItemChanged Then

                    'Use existing binding positions to allow immediate response for a valid or invalid object
                    If _presenter.RecPosCategory = bsFoodCategory.Position And _
                    _presenter.RecPosSubcategory = bsProduct.Position And _
                    _presenter.RecPosContainer = bsProductContainer.Position Then
                        'Validating a predecessor (end dated original)
                        valid = DirectValidationAndNavigation()
                        If valid Then
                            Me.FormatView(FormatType.ValidatedTrue)
                        Else
                            Me.FormatView(FormatType.ValidatedFalse)
                        End If
                    End If
                End If
            End If
        End If

    End Sub
#End Region
#Region "Form Event Handlers"
    ''' <summary>
    ''' SelectionChangeCommitted fires only for a user choice, not for binding-driven changes, so
    ''' the equivalent quantity rules follow user picks.
    ''' </summary>
    Private Sub cboOptionalFood_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cboOptionalFood.SelectionChangeCommitted

        Call Me.FormatEquivalentQuantities()

    End Sub
    Private Sub cboOptionalFood_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cboOptionalFood.SelectedIndexChanged

    End Sub
    ''' <summary>
    ''' Takes a size from the popup. It overwrites Units per container only when the result is above
    ''' zero or the field is empty or "0". For example, a field of "12" and a result of 0 leaves 12,
    ''' while an empty field and a result of 0 becomes "0".
    ''' </summary>
    Private Sub btnCalcSizeUnitsPerContainer_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles btnCalcSizeUnitsPerContainer.Click

        Dim frmPopup As New CalculateSizePopUp

        If frmPopup.ShowDialog = DialogResult.OK Then
            If Convert.ToDouble(frmPopup.Result) > 0 OrElse _
            txtUnitsPerContainer.Text.Trim = String.Empty OrElse _
            txtUnitsPerContainer.Text.Trim = "0" Then
                txtUnitsPerContainer.Text = frmPopup.Result.ToString
                Me.CurrentBoundItem.UnitsPerContainerNr = frmPopup.Result

            End If
            txtUnitsPerContainer.Focus()
            ' The popup is closed only on the OK path.
            frmPopup.Close()
        End If

    End Sub
    ''' <summary>
    ''' Same popup for prepared size, with one more check. For example, an empty field and a result
    ''' of 0 stays empty, a field of "0" and a result of 0 is rewritten as "0", and a result of 5
    ''' always replaces the value.
    ''' </summary>
    Private Sub btnCalculateSizePreparedSize_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles btnCalculateSizePreparedSize.Click

        Dim frmPopup As New CalculateSizePopUp

        If frmPopup.ShowDialog = DialogResult.OK Then
            If Convert.ToDouble(frmPopup.Result) > 0 OrElse _
            txtFluidOunces.Text.Trim = String.Empty OrElse _
            txtFluidOunces.Text.Trim = "0" Then

                If Convert.ToDouble(frmPopup.Result) <> 0 OrElse _
                txtFluidOunces.Text.Trim <> String.Empty Then
                    txtFluidOunces.Text = frmPopup.Result.ToString
                    CurrentBoundItem.PreparedSizeNr = frmPopup.Result
                End If

            End If
            txtFluidOunces.Focus()
            frmPopup.Close()
        End If

    End Sub
    Private Sub BindingNavigatorPositionItem_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
    Handles BindingNavigatorPositionItem.KeyPress
        ' Only digits and control keys such as Backspace reach the position box. Every other key
        ' is swallowed.
        If Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) Then
        Else
            e.Handled = True
        End If
    End Sub
    Private Sub ContainerDetailsView_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles Me.SizeChanged
        ' The secondary navigator follows the form's width but never shrinks below its own minimum
        ' width.
        Dim sizeNav As Size = bngSecondary.Size
        sizeNav.Width = Me.Size.Width
        If sizeNav.Width >= bngSecondary.MinimumSize.Width Then
            bngSecondary.Size = sizeNav
        End If
    End Sub

    Private Sub txtProrate2Pct_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles txtProrate2Pct.LostFocus
        Dim percentage As Decimal
        ' Normalizes to three decimals on leaving, for example "2.5" becomes "2.500". Text that
        ' does not parse under the current culture is left as typed.
        If Decimal.TryParse(txtProrate2Pct.Text, percentage) Then
            txtProrate2Pct.Text = percentage.ToString("0.000")
        End If

    End Sub
    Private Sub OnTextProrate2PctChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtProrate2Pct.TextChanged
        If _enableValidate Then
            If Not _presenter Is Nothing Then
                If Not CurrentBoundItem Is Nothing Then
                    ' An empty box stores zero with the Assigned flag False, so an empty field can
                    ' be told apart from an entered 0. Any text, parsable or not, sets the flag
                    ' True.
                    If txtProrate2Pct.Text.Equals(String.Empty) Then
                        CurrentBoundItem.Prorate2Pct = Decimal.Zero
                        CurrentBoundItem.Prorate2PctAssigned = False
                    Else
                        CurrentBoundItem.Prorate2PctAssigned = True
                    End If
                End If
            End If
        End If
    End Sub
    Private Sub txtProrate1Pct_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles txtProrate1Pct.LostFocus

        Dim percentage As Decimal
        If Decimal.TryParse(txtProrate1Pct.Text, percentage) Then
            txtProrate1Pct.Text = percentage.ToString("0.000")
        End If

    End Sub
    Private Sub OnTextProrate1PctChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtProrate1Pct.TextChanged
        If _enableValidate Then
            If Not _presenter Is Nothing Then
                If Not CurrentBoundItem Is Nothing Then
                    ' Same rule as the second proration: empty means zero and not assigned, and
                    ' any text means assigned.
                    If txtProrate1Pct.Text.Equals(String.Empty) Then
                        CurrentBoundItem.Prorate1Pct = Decimal.Zero
                        CurrentBoundItem.Prorate1PctAssigned = False
                    Else
                        CurrentBoundItem.Prorate1PctAssigned = True
                    End If
                End If
            End If
        End If
    End Sub
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' One-time layout after load: aligns and sizes the three navigator rows, applies delivery-type
    ''' and direct-ship visibility, sets the description length, and finally enables the binding
    ''' handlers.
    ''' </summary>
    Private Sub FormatInitialView()
        Me.baseNavigatorUserControl.NavigatorDeleteIsUsed = False

        Me.bngPrimary.lblNavigatorLeft.TextAlign = ContentAlignment.MiddleRight

        'Align the navigator labels to the right
        Me.lblNavigatorLeft.TextAlign = ContentAlignment.MiddleRight
        Me.baseNavigatorUserControl.lblNavigatorLeft.TextAlign = ContentAlignment.MiddleRight

        'Tweek the heights to match the categories cbo navigator control
        Dim cboSize As New Size(340, 25)
        Dim lblSize As New Size(140, 22)

        Me.bngPrimary.cboNavigator.Size() = cboSize
        Me.cboSubcategoryNavigator.Size() = cboSize
        Me.baseNavigatorUserControl.cboNavigator.Size = cboSize

        Me.bngPrimary.lblNavigatorLeft.Size() = lblSize
        Me.lblNavigatorLeft.Size() = lblSize
        Me.baseNavigatorUserControl.lblNavigatorLeft.Size = lblSize

        ' "EBT" hides the optional food and equivalent quantity controls completely.
        If _presenter.StateFoodDeliveryType = "EBT" Then
            Me.lblOptionalFoodContainer.Enabled = False
            Me.lblOptionalFoodContainer.Visible = False
            Me.cboOptionalFood.Enabled = False
            Me.cboOptionalFood.Visible = False

            Me.lblEquivalentQuantity.Enabled = False
            Me.lblEquivalentQuantity.Visible = False
            Me.txtEquivalentQuantity.Enabled = False
            Me.txtEquivalentQuantity.Visible = False
        Else

            ' The presenter's limit is used only when it is present and positive. For example, a
            ' limit of 0 or Nothing gives MaxLength 50.
            If _presenter.ContainerMaxLength.HasValue Then
                If _presenter.ContainerMaxLength.Value > 0 Then
                    Me.txtContainerDescription.MaxLength = _presenter.ContainerMaxLength.Value
                Else
                    Me.txtContainerDescription.MaxLength = 50
                End If
            Else
                Me.txtContainerDescription.MaxLength = 50
            End If

            Me.CheckContainerLimitForAdd()

        End If

        ' The direct-ship box is shown only when the setting is "yes", ignoring case and
        ' surrounding spaces.
        If _presenter.DirectShipFoodItems.Trim.ToLower <> "yes" Then
            Me.chkDirectShipCandidate.Enabled = False
            Me.chkDirectShipCandidate.Visible = False
        End If

        _changingFormat = False
    End Sub
    ''' <summary>
    ''' Only Navigating changes the screen here: it resyncs the navigator and recomputes the
    ''' unit-of-measure label and the add/edit availability for the current product.
    ''' </summary>
    Private Sub FormatView(ByVal thisFormatType As FormatType)
        Select Case thisFormatType
            Case FormatType.Navigating
                'Only reset the current if the MovePrevOrNext event did not fire
                If Not _moveEvent Then
                    Me.NavigatorControl.ResetCurrent()
                    Call MyBase.OnCboNavigatorSelectedIndexChanged()
                End If

                Me.NavigatorControl.ResetCurrent()
                ' A product is shown only if one is current and the category has products.
                ' Otherwise the label is cleared and add, new items and edit are all turned off.
                If Not Me.CurrentBoundSubcategory Is Nothing AndAlso CurrentBoundCategory.cProductList.Count > 0 Then
                    'First change the format allowing binding later
                    'Set the text for the UnitOfMeasure from the current Category/Subcategory rules record (subcategory)
                    Me.lblRulesUOMValue.Text = _presenter.GetRulesUOMDescription(CurrentBoundSubcategory.UOMCd)
                    ' Add by right, Edit when the subcategory has a container: both are turned on again
                    ' where a category or subcategory without items had turned them off.
                    Me.CheckContainerLimitForAdd()
                    If CurrentBoundSubcategory.cProdContainerList.Count <= 0 Then
                        ' The guard stops the toggle from starting the CurrentChanged formatting
                        ' again.
                        _changingFormat = True
                        Me.baseNavigatorUserControl.NavigatorEditIsEnabled = False
                        _changingFormat = False
                    End If
                Else
                    Me.lblRulesUOMValue.Text = String.Empty
                    _changingFormat = True
                    Me.baseNavigatorUserControl.NavigatorAddIsEnabled = False
                    bsProductContainer.AllowNew = False
                    Me.baseNavigatorUserControl.NavigatorEditIsEnabled = False
                    _changingFormat = False
                End If

                _moveEvent = False
            Case FormatType.Editing
            Case FormatType.Adding
            Case FormatType.ValidatedTrue
            Case FormatType.ValidatedFalse
        End Select
    End Sub
    ''' <summary>
    ''' Three states: a locked combo leaves the quantity enabled but read-only, no choice disables
    ''' and clears it and nulls the item's rate, and a chosen optional food makes it editable and
    ''' required.
    ''' </summary>
    Private Sub FormatEquivalentQuantities()
        If cboOptionalFood.ReadOnly Then
            txtEquivalentQuantity.Enabled = True
            extBase.SetRequired(lblEquivalentQuantity, False)
            txtEquivalentQuantity.ReadOnly = True
            txtEquivalentQuantity.TabStop = False
        ElseIf cboOptionalFood.SelectedIndex <= 0 Then
            txtEquivalentQuantity.Enabled = False
            txtEquivalentQuantity.ReadOnly = True
            txtEquivalentQuantity.Text = String.Empty
            extBase.SetRequired(lblEquivalentQuantity, False)
            If Not CurrentBoundItem Is Nothing Then
                CurrentBoundItem.OPCon_OptEquivalentRt = Nothing
            End If
        Else
            txtEquivalentQuantity.Enabled = True
            txtEquivalentQuantity.ReadOnly = False
            txtEquivalentQuantity.TabStop = True
            extBase.SetRequired(lblEquivalentQuantity, True)
        End If
    End Sub
    ''' <summary>
    ''' The presenter validates the current container against the whole container list. The result
    ''' becomes the return value and gates every navigation control, so an invalid item cannot be
    ''' left.
    ''' </summary>
    Private Function DirectValidationAndNavigation() As Boolean
        'Evaluate
        DirectValidationAndNavigation = _presenter.Validate(Me.CurrentBoundItem, CType(Me.bsProductContainer.List, TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of [Interface].BusinessEntities.cProdContainer)))

        'Set the control based on the outcome.
        Me.NavigatorControl.EnableNavigation = DirectValidationAndNavigation

        ' The move buttons step through products and also depend on position. For example, with 4
        ' products and Position 3, Next stays disabled even when the item is valid.
        Me.BindingNavigatorMoveNextItem.Enabled = (DirectValidationAndNavigation And bsProduct.Position < bsProduct.Count - 1)
        Me.BindingNavigatorMovePreviousItem.Enabled = (DirectValidationAndNavigation And bsProduct.Position > 0)
        Me.cboSubcategoryNavigator.Enabled = DirectValidationAndNavigation
        Me.BindingNavigatorPositionItem.ReadOnly = Not DirectValidationAndNavigation
        Me.bngPrimary.EnableNavigation = DirectValidationAndNavigation

    End Function
    ''' <summary>
    ''' With no current product or a deactivated one, add, new items and edit are all turned off.
    ''' Otherwise add needs _canAdd, and edit needs _canEdit plus at least one container. Without a
    ''' right, that setting is left unchanged here.
    ''' </summary>
    Private Sub CheckContainerLimitForAdd()
        If CurrentBoundSubcategory Is Nothing OrElse CurrentBoundSubcategory.Deactivate Then
            _changingFormat = True
            Me.baseNavigatorUserControl.NavigatorAddIsEnabled = False
            bsProductContainer.AllowNew = False
            Me.baseNavigatorUserControl.NavigatorEditIsEnabled = False
            _changingFormat = False
        Else
            _changingFormat = True

            'Allow the add/delete to preceed subsequent.  
            If _canAdd Then
                Me.baseNavigatorUserControl.NavigatorAddIsEnabled = True
                bsProductContainer.AllowNew = True
            End If
            If _canEdit Then
                If CurrentBoundSubcategory.cProdContainerList.Count > 0 Then
                    Me.baseNavigatorUserControl.NavigatorEditIsEnabled = True

                Else
                    Me.baseNavigatorUserControl.NavigatorEditIsEnabled = False
                End If
            End If

            _changingFormat = False
        End If

    End Sub

#End Region


End Class
End Namespace
