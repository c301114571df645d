' Drives a Windows Forms screen for browsing and editing UPC/PLU detail products under a
' four-level hierarchy: food category, subcategory (cProduct), container and detail product. The
' presenter supplies the data, code lists, validation and security. Four BindingSources are
' chained so that each lower source lists the children of the current item above it. The view
' records the positions it last acted on in the presenter's RecPos* fields, and the CurrentChanged
' and ListChanged handlers compare the live positions against those to decide when to reformat or
' revalidate. Two flags coordinate all of this: _changingFormat mutes those handlers while code
' moves positions, and _enableValidate gates live validation. The Presenter property must be set
' before OnLoad, which calls OnViewReady ahead of FormatInitialView and MakeReadOnly.
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Control
Imports TALMEBEX.Infrastructure.Layout
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Library

Namespace TALMEBEX.FoodManagement.Food


<Microsoft.Practices.CompositeUI.SmartParts.SmartPart()> _
Partial Public Class UPCDetailProductsView
    Inherits BaseClass_HeaderNavigator_Form
    Implements IUPCDetailProductsView

#Region "Private Fields"
    ''' <summary>
    ''' Null until the Presenter property is injected; bsDetailProduct_PositionChanged and
    ''' OnListChanged test for that before using it.
    ''' </summary>
    Private _presenter As UPCDetailProductsViewPresenter = Nothing
    ''' <summary>
    ''' Copied from the presenter in OnLoad; "EBT" selects one layout, set of required fields and
    ''' manufacturer/APL behaviour, and any other value selects the other.
    ''' </summary>
    Private _stateFoodDeliveryType As String
    ''' <summary>
    ''' Re-entrancy guard: while True, OnListChanged, OnCurrentChanged and the category, product and
    ''' container CurrentChanged handlers return at once. It is raised around code that moves
    ''' positions or flips AllowNew.
    ''' </summary>
    Private _changingFormat As Boolean = False
    ''' <summary>
    ''' 0 means description order and 1 means UPC order; it chooses NavigatorControl.DisplayMember
    ''' in BindData and stops rdoSortBy_CheckedChanged from re-sorting into the order already shown.
    ''' </summary>
    Private _currentSort As Integer
    ''' <summary>
    ''' Set by the AddingNew handler and consumed once by OnCurrentChanged, which applies
    ''' FormatType.Adding on the first CurrentChanged raised for the new row.
    ''' </summary>
    Private _addingNew As Boolean = False
    ''' <summary>
    ''' Read and cleared by FormatView(Navigating): while True that pass skips resetting the
    ''' navigator and re-raising its selection change.
    ''' </summary>
    Private _moveEvent As Boolean = False ' check for which type of move (BN click/cboChanged) was used
    ''' <summary>
    ''' Last DataMember chosen through the include radios; it starts as Nothing, so the first radio
    ''' change always refreshes the list and restores the position.
    ''' </summary>
    Private _holdFilter As String = Nothing
    ''' <summary>
    ''' Detail position passed to the four-argument BindData; FormatInitialView applies it to
    ''' bsDetailProduct last, and it stays 0 if that overload was not used.
    ''' </summary>
    Private _upcStartPosition As Integer
    ''' <summary>
    ''' Changed only for EBT in SetSecurity; False when the "Manufacturer - Details" access is
    ''' missing or denies access, which keeps both manufacturer links disabled in MakeReadOnly and
    ''' in the add handler.
    ''' </summary>
    Private _manufacturerCanAccess As Boolean = True
    ''' <summary>
    ''' Format code captured when the format list opens on an item that already has a UPC;
    ''' SelectionChangeCommitted compares the new choice with it to convert, clear or restore the
    ''' UPC. Editing and adding reset it to empty.
    ''' </summary>
    Private _prevUPCFormat As String = String.Empty
    ''' <summary>
    ''' Quantity captured in txtUnits_Validating so that txtUnits_Validated can tell whether the
    ''' units value changed.
    ''' </summary>
    Private _prevQuantity As Decimal?
    ''' <summary>
    ''' Result of the last drop-down confirmation; it starts False and is set only in
    ''' cboUPCFormat_DropDown, so a committed selection is reverted until a drop-down has confirmed
    ''' it.
    ''' </summary>
    Private _changeUPCConfirmed As Boolean = False

    ''' <summary>
    ''' Modes passed to FormatView; only Adding, Editing and Navigating have a branch there, so
    ''' calls with ValidatedTrue or ValidatedFalse change nothing in that method.
    ''' </summary>
    Private Enum FormatType
        Navigating = 1
        Editing = 2
        Adding = 3
        ValidatedTrue = 4
        ValidatedFalse = 5
    End Enum

#Region "BindingList Constants"
    ''' <summary>
    ''' DataMember names that the include radios put on bsDetailProduct; DisplayActive 0, 1 and 2
    ''' map to ALL, ACTIVE and INACTIVE in that order.
    ''' </summary>
    Private Const ALL_DETAIL_LIST As String = "cDetailProductList"
    Private Const ACTIVE_DETAIL_LIST As String = "cDetailActiveProductList"
    Private Const INACTIVE_DETAIL_LIST As String = "cDetailInactiveProductList"
#End Region

#End Region

#Region "Constructor"

    ''' <summary>
    ''' InitializeComponent must run first because the KeepDataMember calls use the binding sources
    ''' it creates; TopLevel False lets this form be hosted as a child control.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Each call names the child list a source reads from its parent; bsDetailProduct starts on
        ' the active-only list until the include radios replace it.
        KeepDataMember(Me.bsFoodCategory, "cFoodCategoryList")
        KeepDataMember(Me.bsProduct, "cProductList")
        KeepDataMember(Me.bsProductContainer, "cProdContainerList")
        KeepDataMember(Me.bsDetailProduct, "cDetailActiveProductList")
        KeepDataMember(Me.bsDetailProductAPLType, "cDetailProductAPLTypeList")

        ' Add any initialization after the InitializeComponent() call.
        Me.TopLevel = False

    End Sub

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' ObjectBuilder builds a new presenter and assigns it here when the smart part is created,
    ''' which must happen before OnLoad because nearly every handler dereferences _presenter.
    ''' </summary>
    <Microsoft.Practices.ObjectBuilder.CreateNew()> _
 Public WriteOnly Property Presenter() As UPCDetailProductsViewPresenter
        Set(ByVal value As UPCDetailProductsViewPresenter)

            _presenter = value
            ' Back-link so the presenter can call BindData, SetFocus, MakeReadOnly and
            ' PrepareToClose on this view.
            _presenter.View = Me

        End Set
    End Property

#End Region

#Region "Public Functions"
    ''' <summary>
    ''' Exposes _currentSort (0 description, 1 UPC) through the view interface.
    ''' </summary>
    Friend ReadOnly Property CurrentSort() As Int32 Implements IUPCDetailProductsView.CurrentSort
        Get
            Return _currentSort
        End Get
    End Property

    ''' <summary>
    ''' Each CurrentBound* property casts its BindingSource's Current, which is Nothing when that
    ''' level's list is empty, so callers check for Nothing.
    ''' </summary>
    Friend ReadOnly Property CurrentBoundCategory() As cFoodCategory Implements IUPCDetailProductsView.CurrentBoundCategory
        Get
            Return CType(Me.bsFoodCategory.Current, cFoodCategory)
        End Get
    End Property

    Friend ReadOnly Property CurrentBoundSubcategory() As cProduct Implements IUPCDetailProductsView.CurrentBoundSubcategory
        Get
            Return CType(Me.bsProduct.Current, cProduct)
        End Get
    End Property

    Friend ReadOnly Property CurrentBoundContainer() As cProdContainer Implements IUPCDetailProductsView.CurrentBoundContainer
        Get
            Return CType(Me.bsProductContainer.Current, cProdContainer)
        End Get
    End Property

    Friend ReadOnly Property CurrentBoundItem() As cDetailProduct Implements IUPCDetailProductsView.CurrentBoundItem
        Get
            Return CType(Me.bsDetailProduct.Current, cDetailProduct)
        End Get
    End Property

    ''' <summary>
    ''' The *Binder properties expose the binding sources themselves so that their positions can be
    ''' read or set from outside the form.
    ''' </summary>
    Friend ReadOnly Property CategoryBinder() As BindingSource Implements IUPCDetailProductsView.CategoryBinder
        Get
            Return Me.bsFoodCategory
        End Get
    End Property

    Friend ReadOnly Property SubcategoryBinder() As BindingSource Implements IUPCDetailProductsView.SubcategoryBinder
        Get
            Return Me.bsProduct
        End Get
    End Property

    Friend ReadOnly Property ContainerBinder() As BindingSource Implements IUPCDetailProductsView.ContainerBinder
        Get
            Return Me.bsProductContainer
        End Get
    End Property

    ''' <summary>
    ''' Only an unsaved (isNew) item is removed here; for a saved item nothing is removed, the error
    ''' messages are cleared and the confirmation result is returned.
    ''' </summary>
    Protected Overrides Function DeleteItem() As Boolean

        Dim bDelete As Boolean = _presenter.ConfirmDeletion("UPC/PLU") ' <- call common method (does not refresh list, that is up to panels internal codes)

        If bDelete = True Then

            ' Focus moves off the edit fields before the row is removed.
            SetFocus()

            If Not CurrentBoundItem Is Nothing Then
                'Delete new item
                If CurrentBoundItem.isNew Then
                    ' The new item is taken out of the container's full list when it is there, and
                    ' RemoveCurrent then takes it out of whichever list bsDetailProduct is bound
                    ' to.
                    If Not CurrentBoundContainer.cDetailProductList Is Nothing AndAlso CurrentBoundContainer.cDetailProductList.Count > 0 Then
                        If CurrentBoundContainer.cDetailProductList.Contains(CurrentBoundItem) Then
                            CurrentBoundContainer.cDetailProductList.Remove(CurrentBoundItem)
                        End If
                    End If
                    Me.bsDetailProduct.RemoveCurrent()
                    ' Passing True skips the presenter's validation and returns True, so every
                    ' navigator is re-enabled after the removal.
                    DirectValidationAndNavigation(True)
                End If
                _presenter.ClearErrorMessages()
            End If
        End If
        Return bDelete
    End Function

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

        Me._currentSort = 0
        ' Read before anything else in OnLoad because FormatInitialView, MakeReadOnly and
        ' SetSecurity all branch on it.
        Me._stateFoodDeliveryType = _presenter.StateFoodDeliveryType
        ' EBT reduced length 
        If Me._presenter.EBTDeliveryType = "Online" OrElse Me._presenter.EBTDeliveryType = "Smart Card" Then

            ' For the "Online" and "Smart Card" delivery types, both description boxes use the
            ' Standard_Sanitize accepted type.
            extBase.SetValueType(txtDescription, TALMEBEX.Infrastructure.Control.AcceptedType.Standard_Sanitize)
            extBase.SetValueType(txtBenefitDescription, TALMEBEX.Infrastructure.Control.AcceptedType.Standard_Sanitize)

        End If

        ' OnViewReady runs first because FormatInitialView reads SortByDesc, IncludeAllDetails,
        ' DisplayActive and the bound items; setting the radios there raises the sort and filter
        ' handlers.
        Me._presenter.OnViewReady()
        Me.FormatInitialView()
        ' The form opens locked, and OnEditItemClick or adding a record opens it for input.
        Me.MakeReadOnly(True)
        MyBase.OnLoad(e)

    End Sub

    ''' <summary>
    ''' The flag is set after the base move has run, so it affects the next FormatView(Navigating),
    ''' which skips the navigator reset and clears the flag.
    ''' </summary>
    Protected Overrides Sub OnMoveNextItemClick()
        MyBase.OnMoveNextItemClick()

        Me._moveEvent = True
    End Sub

    Protected Overrides Sub OnMovePreviousItemClick()
        MyBase.OnMovePreviousItemClick()

        Me._moveEvent = True
    End Sub

    Protected Overrides Sub OnAddNewItemClick()

        MyBase.OnAddNewItemClick()

    End Sub

    ''' <summary>
    ''' For a category with FormulaIn set or MedicalFoodIn True, editing forces ExcludeIn on the
    ''' current item, then records the row, validates and formats before focusing the description.
    ''' </summary>
    Protected Overrides Sub OnEditItemClick()

        MyBase.OnEditItemClick()

        _prevUPCFormat = String.Empty
        ' Set value to ExcludeIn
        If Me.CurrentBoundCategory.FormulaIn = True _
          Or (Me.CurrentBoundCategory.MedicalFoodIn.HasValue AndAlso Me.CurrentBoundCategory.MedicalFoodIn.Value = True) Then
            If Me.CurrentBoundItem IsNot Nothing Then
                If CurrentBoundItem.ExcludeIn.HasValue = False OrElse CurrentBoundItem.ExcludeIn.Value = False Then
                    Me.CurrentBoundItem.ExcludeIn = True
                    If Me.chkExcludeFromAllAuthorized.DataBindings.Count > 0 Then
                        ' ReadValue pushes the value just set in code back into the checkbox,
                        ' which would otherwise still show the old state.
                        Me.chkExcludeFromAllAuthorized.DataBindings("Checked").ReadValue()
                    End If

                End If
            End If
        End If
        ' OnListChanged revalidates only when all four recorded positions equal the live ones, so
        ' recording the detail position here makes edits to this row qualify.
        _presenter.RecPosProdDtl = bsDetailProduct.Position
        Me.FormatView(FormatType.Editing)
        ' Validating at once locks navigation when the record already fails its rules before
        ' anything is typed.
        If Me.DirectValidationAndNavigation(False) = True Then
            Me.FormatView(FormatType.ValidatedTrue)
        Else
            Me.FormatView(FormatType.ValidatedFalse)
        End If
        txtDescription.Focus()

    End Sub

    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        MyBase.OnShown(e)

    End Sub

    ''' <summary>
    ''' Starts from the unit access for this view and treats no access object as no rights. Delete
    ''' is then narrowed so that only a new item or an item in a new container can be deleted.
    ''' Example: CanDelete True on a saved item in a saved container gives _canDelete False.
    ''' </summary>
    Protected Overrides Sub SetSecurity()

        ' ADD SPECIAL SECURITY CHECKS HERE (IF ANY)
        Dim unitAccess As IUnitAccess = _presenter.SetSecurity(Me.ViewName)
        If unitAccess IsNot Nothing Then
            Me._canAdd = unitAccess.CanAdd
            Me._canEdit = unitAccess.CanEdit
            Me._canDelete = unitAccess.CanDelete
        Else
            Me._canAdd = False
            Me._canEdit = False
            Me._canDelete = False
        End If

        ' Only under EBT is the manufacturer link's access looked up; otherwise
        ' _manufacturerCanAccess keeps its last value.
        If Me._stateFoodDeliveryType = "EBT" Then
            ' manufacturer link is controlled by the manufacturer views access
            ' if false, the link will be disabled.
            Me._manufacturerCanAccess = True
            Dim manuUnitAccess As IUnitAccess = _presenter.SetSecurity("Manufacturer - Details")
            If manuUnitAccess Is Nothing OrElse manuUnitAccess.CanAccess = False Then
                Me._manufacturerCanAccess = False
            End If
        End If
        If (CurrentBoundItem IsNot Nothing AndAlso CurrentBoundItem.isNew = True) _
          OrElse (CurrentBoundContainer IsNot Nothing AndAlso CurrentBoundContainer.isNew = True) Then
            ' Keeps the unit's own delete right; True And x is just x.
            Me._canDelete = True And Me._canDelete
        Else
            Me._canDelete = False
        End If

        ' SET UP STANDARD SECURITY
        MyBase.SetSecurity()
        ' With no container (a category with no subcategory) there is nothing to add a UPC to, as FormatView has it.
        If CurrentBoundContainer Is Nothing Then Me.baseNavigatorUserControl.NavigatorAddIsEnabled = False

    End Sub

    ''' <summary>
    ''' Rebuilds every binding without validating; lower sources take the source above as DataSource
    ''' with their kept DataMember, so moving a parent re-scopes every child list. Each combobox
    ''' binding is cleared first because the method runs again on rebinds, and adding a second
    ''' binding to the same property throws.
    ''' </summary>
    Public Sub BindData() Implements IUPCDetailProductsView.BindData

        ' Validation stays off until the base navigator turns it back on, so binding changes raise
        ' no validation.
        Me._enableValidate = False

        ' Only the top of the chain is given the presenter's data; every other level derives from
        ' it.
        Me.bsFoodCategory.DataSource = _presenter.Data

        Me.bsProduct.DataSource = Me.bsFoodCategory
        Me.bsProductContainer.DataSource = Me.bsProduct
        Me.bsDetailProduct.DataSource = Me.bsProductContainer

        ' populate lower level navigator
        bngPrimary.DisplayMember = "CategoryDisplayNumberAndName"
        bngPrimary.ValueMember = "FoodCategoryID"
        Me.cboSubcategoryNavigator.ComboBox.DisplayMember = "SubcategoryDisplayNumber"
        Me.cboSubcategoryNavigator.ComboBox.ValueMember = "ID"
        Me.cboSubcategoryNavigator.ComboBox.DataSource = Me.bsProduct

        Me.cboContainerNavigator.ComboBox.DisplayMember = "FIDc"
        Me.cboContainerNavigator.ComboBox.ValueMember = "ID"
        Me.cboContainerNavigator.ComboBox.DataSource = Me.bsProductContainer

        ' Matches the navigator text to the current sort so the list reads in the order it is
        ' sorted.
        If _currentSort = 1 Then
            Me.NavigatorControl.DisplayMember = "UPCViewString"
        Else
            Me.NavigatorControl.DisplayMember = "DescriptionViewString"
        End If

        ' set data property of the Navigator to the ID (needed for binding by ID)
        Me.NavigatorControl.ValueMember = "ID"

        If Me.cboUPCUnitOfMeasure.DataBindings.Count > 0 Then
            ' needed to reset the datasource of combobox if we move upward between prodcontainer and detailproduct
            Me.cboUPCUnitOfMeasure.DataBindings.Clear()
        End If
        Me.cboUPCUnitOfMeasure.ValueMember = "AssignedCd"
        Me.cboUPCUnitOfMeasure.DisplayMember = "LongDc"
        Me.cboUPCUnitOfMeasure.MyList = Me._presenter.ContainerSizeCodes
        Me.cboUPCUnitOfMeasure.MyActiveList = Me._presenter.ActiveContainerSizeCodes

        Me.cboUPCUnitOfMeasure.DataBindings.Add(New WicBinding("SelectedValue", Me.bsDetailProduct, "UnitofMeasureCd", True))

        If Me.cboUPCFormat.DataBindings.Count > 0 Then
            ' needed to reset the datasource of combobox if we move upward between prodcontainer and detailproduct
            Me.cboUPCFormat.DataBindings.Clear()
        End If
        Me.cboUPCFormat.ValueMember = "AssignedCd"
        Me.cboUPCFormat.DisplayMember = "LongDc"
        Me.cboUPCFormat.MyList = Me._presenter.UPCFormatCodes
        Me.cboUPCFormat.MyActiveList = Me._presenter.ActiveUPCFormatCodes

        Me.cboUPCFormat.DataBindings.Add(New WicBinding("SelectedValue", Me.bsDetailProduct, "TypeCd", True))

        If Me.cboManufacturer.DataBindings.Count > 0 Then
            ' needed to reset the datasource of combobox if we move upward between prodcontainer and detailproduct
            Me.cboManufacturer.DataBindings.Clear()
        End If
        Me.cboManufacturer.ValueMember = "ID"
        Me.cboManufacturer.DisplayMember = "Name"
        Me.cboManufacturer.MyList = Me._presenter.Manufacturers
        Me.cboManufacturer.MyActiveList = Me._presenter.ActiveManufacturers

        ' cboManufacturer is bound to the subcategory (bsProduct), whereas cboInfoManufacturer
        ' below is bound to the detail item; both read ViewMan_ID.
        Me.cboManufacturer.DataBindings.Add(New WicBinding("SelectedValue", Me.bsProduct, "ViewMan_ID", True))

        If Me.cboInfoManufacturer.DataBindings.Count > 0 Then
            ' needed to reset the datasource of combobox if we move upward between prodcontainer and detailproduct
            Me.cboInfoManufacturer.DataBindings.Clear()
        End If
        Me.cboInfoManufacturer.ValueMember = "ID"
        Me.cboInfoManufacturer.DisplayMember = "Name"
        Me.cboInfoManufacturer.MyList = Me._presenter.InfoManufacturers
        Me.cboInfoManufacturer.MyActiveList = Me._presenter.ActiveInfoManufacturers

        Me.cboInfoManufacturer.DataBindings.Add(New WicBinding("SelectedValue", Me.bsDetailProduct, "ViewMan_ID", True))

        ' The source is emptied first so the DataMember is accepted before the live detail source is
        ' assigned (Mono would look the member up on a type given as source).
        Me.bsDetailProductAPLType.DataSource = Nothing
        Me.bsDetailProductAPLType.DataMember = "cDetailProductAPLTypeList"
        Me.bsDetailProductAPLType.DataSource = Me.bsDetailProduct

    End Sub

    ''' <summary>
    ''' Positions are restored from the top down because setting a parent's position replaces each
    ''' child's list; setting a child first would be undone.
    ''' </summary>
    Public Sub BindData(ByVal posCtg As Int32, ByVal posSubctg As Int32, ByVal posContainer As Int32, ByVal posDtl As Int32) Implements IUPCDetailProductsView.BindData

        Me.BindData()

        Me.bsFoodCategory.Position = posCtg
        Me.bsProduct.Position = posSubctg
        Me.bsProductContainer.Position = posContainer
        Me.bsDetailProduct.Position = posDtl
        ' The navigator is reset after the positions settle so it shows the restored detail row.
        Me.NavigatorControl.ResetCurrent()
        Me.NavigatorControl.EnableNavigation = True
        'this flag allows the other events responding to the cboSelectedValue to be able to act
        '(OnCurrentChanged will reset the flag after the first event used is triggered.)
        Me._upcStartPosition = posDtl
        ' Clears any guard left raised so that the Navigating pass below and later handlers run
        ' normally.
        Me._changingFormat = False
        FormatView(FormatType.Navigating)
    End Sub

    ''' <summary>
    ''' Rebinds while keeping the current category, subcategory and container, then finds the detail
    ''' row again by ID because its index can shift after a save or sort.
    ''' </summary>
    Public Sub BindData(ByVal lastID As Guid) Implements IUPCDetailProductsView.BindData
        ' Held True for the whole rebind so that none of the intermediate CurrentChanged or
        ' ListChanged events reformat or revalidate.
        Me._changingFormat = True
        Dim posCtg As Integer = Me.CategoryBinder.Position
        Dim posSubCtg As Integer = Me.SubcategoryBinder.Position
        Dim posContainer As Integer = Me.ContainerBinder.Position
        Me.BindData()
        Me.CategoryBinder.Position = posCtg
        Me.SubcategoryBinder.Position = posSubCtg
        Me.ContainerBinder.Position = posContainer

        Me.NavigatorControl.ResetCurrent()
        Me.NavigatorControl.EnableNavigation = True
        ' When lastID is Guid.Empty or is no longer in the list, the detail position stays where
        ' the rebinding left it.
        Me.ResetProdDetailPosition(lastID)
        Me._changingFormat = False
        FormatView(FormatType.Navigating)
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Runs only when the presenter uses APL types. The checked list always lists the active APL
    ''' codes, and the current item's cDetailProductAPLTypeList, matched on APLTypeCd, decides which
    ''' boxes are checked. With no current item or no list, only the codes are bound.
    ''' </summary>
    Private Sub BindAPLTypes()
        If _presenter.APLTypeIsUsed Then
            With Me.cblAPLType
                .DataBindings.Clear()
                .DisplayMember = "LongDC"
                .ValueMember = "AssignedCd"
                .CheckedMember = "AssignedCd" ' should be the check box value if checked
                .ValueMemberOnSelected = "APLTypeCd" ' relates to Profile Assisted Nutrient Levels Code
                If Me.bsDetailProduct.Current IsNot Nothing Then
                    If CType(Me.bsDetailProduct.Current, cDetailProduct).cDetailProductAPLTypeList IsNot Nothing Then
                        .SetBindingSource(Of cCode, cDetailProductAPLType)(_presenter.ActiveAPLTypeCodes, CType(Me.bsDetailProduct.Current, cDetailProduct).cDetailProductAPLTypeList)
                    Else
                        .SetBindingSource(Of cCode)(_presenter.ActiveAPLTypeCodes)
                    End If
                Else
                    .SetBindingSource(Of cCode)(_presenter.ActiveAPLTypeCodes)
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Detaches the binding sources from the lowest level up, silencing ListChanged before each is
    ''' dropped; because the fields are WithEvents, setting them to Nothing also unhooks this form's
    ''' Handles handlers.
    ''' </summary>
    Private Sub Interface_PrepareToClose() Implements IUPCDetailProductsView.PrepareToClose

        If Me.bsDetailProductAPLType IsNot Nothing Then
            Me.bsDetailProductAPLType.RaiseListChangedEvents = False
            Me.bsDetailProductAPLType = Nothing
        End If
        If Me.bsDetailProduct IsNot Nothing Then
            Me.bsDetailProduct.RaiseListChangedEvents = False
            Me.bsDetailProduct = Nothing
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

    Public Sub SetFocus() Implements IUPCDetailProductsView.SetFocus
        Me.txtFocus.Focus()
    End Sub

    ''' <summary>
    ''' value True locks the editors and clears their undo buffers; False unlocks them and marks the
    ''' required labels. Under EBT every UPC field is required while editing. Otherwise the format,
    ''' unit, size and benefit fields become required only when txtUPCNumber holds non-blank text,
    ''' so "   " leaves them optional.
    ''' </summary>
    Protected Overrides Sub MakeReadOnly(ByVal value As Boolean) Implements IUPCDetailProductsView.MakeReadOnly

        'Changes to textboxes and comboboxes are consistent.                   
        Dim subcatAllowsFormula As Boolean = False
        ' The manufacturer editor follows the category's FormulaIn, and only while a detail item
        ' is bound.
        If Not Me.CurrentBoundCategory Is Nothing AndAlso Not Me.CurrentBoundItem Is Nothing Then
            subcatAllowsFormula = Me.CurrentBoundCategory.FormulaIn
        End If

        Me.txtDescription.ReadOnly = value
        Me.txtDescription.TabStop = Not value
        Me.extBase.SetRequired(Me.lblDescription, Not value)
        If value = True Then
            ' Clearing undo on lock stops an Undo from bringing back text typed during the edit
            ' session.
            Me.txtDescription.ClearUndo()
        End If

        Me.txtUPCNumber.ReadOnly = value
        Me.txtUPCNumber.TabStop = Not value
        If value = True Then
            Me.txtUPCNumber.ClearUndo()
        End If

        Me.cboUPCFormat.ReadOnly = value

        Me.cboUPCUnitOfMeasure.ReadOnly = value

        Me.txtPackageSize.ReadOnly = value
        Me.txtPackageSize.TabStop = Not value
        If value = True Then
            Me.txtPackageSize.ClearUndo()
        End If

        Me.txtBenefitQuantity.ReadOnly = value
        Me.txtBenefitQuantity.TabStop = Not value
        If value = True Then
            Me.txtBenefitQuantity.ClearUndo()
        End If

        Me.txtBenefitDescription.ReadOnly = value
        Me.txtBenefitDescription.TabStop = Not value
        If value = True Then
            Me.txtBenefitDescription.ClearUndo()
        End If

        Me.dtmEffectiveDate.ReadOnly = value
        Me.extBase.SetRequired(Me.lblEffectiveDate, Not value)

        Me.dtmEndDate.ReadOnly = value
        Me.extBase.SetRequired(Me.lblEndDate, Not value)

        Me.chkExcludeFromAllAuthorized.ReadOnly = value

        Me.chkGeneric.Enabled = Not value
        Me.chkHideVendorPrice.Enabled = Not value

        Me.txtUnits.ReadOnly = value
        Me.txtUnits.TabStop = Not value
        Me.extBase.SetRequired(Me.lblUnits, Not value)
        If value = True Then
            Me.txtUnits.ClearUndo()
        End If

        ' CStr of a Nothing SelectedValue gives Nothing, so with no format chosen the check-digit
        ' link stays disabled even while editing.
        If String.IsNullOrEmpty(CStr(Me.cboUPCFormat.SelectedValue)) Then
            Me.llblCheckDigitTool.Enabled = False
        Else
            Me.llblCheckDigitTool.Enabled = Not value
        End If

        ' Make Read Only
        If _stateFoodDeliveryType = "EBT" Then

            Me.extBase.SetRequired(Me.lblUPCFormat, Not value)
            Me.extBase.SetRequired(Me.lblUPCNumber, Not value)
            Me.extBase.SetRequired(Me.lblUPCUnitOfMeasure, Not value)
            Me.extBase.SetRequired(Me.lblPackageSize, Not value)
            Me.extBase.SetRequired(Me.lblBenefitQuantity, Not value)
            Me.extBase.SetRequired(Me.lblBenefitDescription, Not value)

            ' Without formula, the subcategory manufacturer is always read-only and its link is
            ' off, whatever value is passed.
            If subcatAllowsFormula = True Then
                Me.cboManufacturer.ReadOnly = value
                Me.llblManufacturer.Enabled = Not value AndAlso _manufacturerCanAccess
            Else
                Me.cboManufacturer.ReadOnly = True
                Me.llblManufacturer.Enabled = False
            End If
            Me.cboInfoManufacturer.ReadOnly = value
            Me.llblInfoManufacturer.Enabled = Not value AndAlso _manufacturerCanAccess

            If _presenter.APLTypeIsUsed Then
                Me.extBase.SetRequired(Me.lblAPLType, Not value)
                Me.cblAPLType.Enabled = Not value
            End If

        Else ' URBAN DEFAULT - When food is not EBT
            ' Make Read/Write
            If value = True Then
                Me.extBase.SetRequired(Me.lblUPCFormat, Not value)
                Me.extBase.SetRequired(Me.lblUPCUnitOfMeasure, Not value)
                Me.extBase.SetRequired(Me.lblPackageSize, Not value)
                Me.extBase.SetRequired(Me.lblBenefitQuantity, Not value)
                Me.extBase.SetRequired(Me.lblBenefitDescription, Not value)
            Else
                ' Trim catches whitespace-only entries, which count as empty here.
                Dim fieldsRequired As Boolean = Not String.IsNullOrEmpty(Me.txtUPCNumber.Text) AndAlso Not String.IsNullOrEmpty(Me.txtUPCNumber.Text.Trim)
                Me.extBase.SetRequired(Me.lblUPCFormat, fieldsRequired)
                Me.extBase.SetRequired(Me.lblUPCUnitOfMeasure, fieldsRequired)
                Me.extBase.SetRequired(Me.lblPackageSize, fieldsRequired)
                Me.extBase.SetRequired(Me.lblBenefitQuantity, fieldsRequired)
                Me.extBase.SetRequired(Me.lblBenefitDescription, fieldsRequired)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the new row from the presenter and fills in defaults from the current category and
    ''' container: formula flags, unit of measure, exclusion, vendor-price hiding, end date, voucher
    ''' quantities and the default APL type. _addingNew is set so that OnCurrentChanged applies the
    ''' Adding format once the row becomes current.
    ''' </summary>
    Private Sub OnAddingNewDtlProduct(ByVal sender As Object, ByVal e As System.ComponentModel.AddingNewEventArgs) Handles bsDetailProduct.AddingNew

        Me._addingNew = True
        _prevUPCFormat = String.Empty

        ' The presenter may return Nothing, and in that case no defaults are applied.
        e.NewObject = Me._presenter.CreateDetailProduct()
        If Not e.NewObject Is Nothing Then
            Dim detailProduct As cDetailProduct = CType(e.NewObject, cDetailProduct)
            ' AndAlso binds tighter than OrElse, so this is FormulaIn OrElse (HasValue AndAlso
            ' Value). FormulaIn False with MedicalFoodIn True gives True; with MedicalFoodIn
            ' Nothing, Value is never read and the result is False.
            Dim formulaIn As Boolean = (Me.CurrentBoundCategory.FormulaIn) _
                                       OrElse (Me.CurrentBoundCategory.MedicalFoodIn.HasValue) _
                                       AndAlso Me.CurrentBoundCategory.MedicalFoodIn.Value = True
            detailProduct.FormulaIn = formulaIn
            ' The new UPC starts with the container's size code as its unit of measure.
            detailProduct.UnitofMeasureCd = Me.CurrentBoundContainer.ContainerSizeCd
            If formulaIn = True Then
                detailProduct.ExcludeIn = True
            End If
            detailProduct.HidePricesFromVendorIn = _presenter.DefaultHidePricesfromVendor

            ' EndDtDate and EndDt are both given the same default.
            If Me._presenter.DefaultUPCPLUEndDate.HasValue = True Then
                detailProduct.EndDtDate = Me._presenter.DefaultUPCPLUEndDate.Value
                detailProduct.EndDt = Me._presenter.DefaultUPCPLUEndDate.Value
            End If


            ' In a cash-value-voucher category, quantity, package size and benefit quantity all
            ' start at 1.
            If CurrentBoundCategory.CashValueVoucherIn.HasValue AndAlso CurrentBoundCategory.CashValueVoucherIn.Value Then
                detailProduct.Quantity = 1
                detailProduct.PackageSize = 1
                detailProduct.BenefitQty = 1
            End If

            ' A default APL row is added only when APL types are used and the default code is not
            ' blank; it is keyed to the new item's ID.
            If Me._presenter.APLTypeIsUsed AndAlso Not String.IsNullOrWhiteSpace(Me._presenter.APLTypeDefault) Then
                'Default APLType Code into Detail Product
                Dim dtlProdAplType As cDetailProductAPLType = _presenter.CreateDefaultDetailProductAPLType(detailProduct.ID)
                detailProduct.cDetailProductAPLTypeList.Add(dtlProdAplType)
            End If


            ' Manufacturer editing uses the same formula or medical-food test as the formulaIn
            ' value above.
            If Me.CurrentBoundCategory IsNot Nothing _
              AndAlso (Me.CurrentBoundCategory.FormulaIn = True _
              OrElse (Me.CurrentBoundCategory.MedicalFoodIn.HasValue _
              AndAlso Me.CurrentBoundCategory.MedicalFoodIn.Value = True)) Then
                Me.cboManufacturer.ReadOnly = False
                Me.llblManufacturer.Enabled = Me._manufacturerCanAccess
            Else
                Me.cboManufacturer.ReadOnly = True
                Me.llblManufacturer.Enabled = False
            End If

        End If

        ' The check-digit link stays off until a UPC format is chosen, which turns it back on in
        ' SelectionChangeCommitted.
        Me.llblCheckDigitTool.Enabled = False
        Me.txtDescription.Focus()
    End Sub

    ''' <summary>
    ''' Validates while the user types. It acts only on ItemAdded or ItemChanged, with validation
    ''' on, and only when every live position equals the recorded position, so changes on any other
    ''' row are ignored. It then copies the current category and subcategory numbers onto the item.
    ''' </summary>
    Private Sub OnListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles bsProduct.ListChanged, bsDetailProduct.ListChanged

        ' The presenter check covers ListChanged raised during InitializeComponent, before the
        ' Presenter property is set.
        If Me._changingFormat = True OrElse Me._presenter Is Nothing Then Exit Sub

        ' Perform mandatory Validation while typing when changes are reflected
        ' do not use the "_revalidatingView" flag to direct processing for this event

        ' must only work on the current bound subcategory and container list
        If Me._enableValidate = True _
            AndAlso (e.ListChangedType = System.ComponentModel.ListChangedType.ItemAdded _
                    Or e.ListChangedType = System.ComponentModel.ListChangedType.ItemChanged) _
                    AndAlso Me._presenter.RecPosCategory = Me.bsFoodCategory.Position _
                    And Me._presenter.RecPosSubcategory = Me.bsProduct.Position _
                    And Me._presenter.RecPosContainer = Me.bsProductContainer.Position _
                    And Me._presenter.RecPosProdDtl = Me.bsDetailProduct.Position Then

            Dim validReturn As Boolean = Me.DirectValidationAndNavigation(False)
            If Me.CurrentBoundItem IsNot Nothing Then
                If validReturn = True Then
                    Me.FormatView(FormatType.ValidatedTrue)
                Else
                    Me.FormatView(FormatType.ValidatedFalse)
                End If

                ' Item(Position) is the current category and subcategory, so the item always
                ' carries the numbers of the level it is shown under.
                Me.CurrentBoundItem.CatNr = CType(Me.bsFoodCategory.Item(Me.bsFoodCategory.Position), cFoodCategory).CategoryNr
                Me.CurrentBoundItem.SubCatNr = CType(Me.bsProduct.Item(Me.bsProduct.Position), cProduct).SubCategoryNr
            End If

        End If
    End Sub

    ''' <summary>
    ''' Acts only while _enableValidate is True; index 0 or no selection opens the manufacturer view
    ''' with Guid.Empty instead of an ID.
    ''' </summary>
    Private Sub llblManufacturer_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblManufacturer.LinkClicked

        If Me._enableValidate = True Then
            If Me.cboManufacturer.SelectedIndex <= 0 Then
                Me._presenter.GoToManufacturer(Guid.Empty)
            Else
                Me._presenter.GoToManufacturer(CType(Me.cboManufacturer.SelectedValue, Guid))
            End If
        End If

    End Sub

    Private Sub llblInfoManufacturer_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblInfoManufacturer.LinkClicked

        If Me._enableValidate = True Then
            If Me.cboInfoManufacturer.SelectedIndex <= 0 Then
                Me._presenter.GoToManufacturer(Guid.Empty)
            Else
                Me._presenter.GoToManufacturer(CType(Me.cboInfoManufacturer.SelectedValue, Guid))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Remembers the current item's ID, maps the checked radio to DisplayActive and a DataMember,
    ''' and refreshes and reselects only when the member really changed. A switch raises this for
    ''' both radios, and the _holdFilter comparison makes the repeat do nothing.
    ''' </summary>
    Private Sub rdoInclude_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoIncludeAll.CheckedChanged, rdoIncludeActiveOnly.CheckedChanged, rdoIncludeInactiveOnly.CheckedChanged
        Dim id As Guid = Guid.Empty
        If Not Me.CurrentBoundItem Is Nothing Then
            id = Me.CurrentBoundItem.ID
        End If

        If rdoIncludeAll.Checked = True Then
            _presenter.DisplayActive = 0
            Me.bsDetailProduct.DataMember = ALL_DETAIL_LIST
        ElseIf Me.rdoIncludeActiveOnly.Checked = True Then
            _presenter.DisplayActive = 1
            Me.bsDetailProduct.DataMember = ACTIVE_DETAIL_LIST
        ElseIf Me.rdoIncludeInactiveOnly.Checked = True Then
            _presenter.DisplayActive = 2
            Me.bsDetailProduct.DataMember = INACTIVE_DETAIL_LIST
        End If
        ' If the remembered item is not in the newly selected list, ResetProdDetailPosition leaves
        ' the position where the refresh put it.
        If Me.bsDetailProduct.DataMember <> _holdFilter Then
            Me.bsDetailProduct.CurrencyManager.Refresh()
            Me.ResetProdDetailPosition(id)
            _holdFilter = Me.bsDetailProduct.DataMember
        End If
    End Sub

    ''' <summary>
    ''' Re-sorts all three detail lists of every container in every category, not just the shown
    ''' one, so any container reached later is already in the chosen order. The current item is then
    ''' found again by ID and the choice is stored in the presenter.
    ''' </summary>
    Private Sub rdoSortBy_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoByDescription.CheckedChanged, rdoByUPCNumber.CheckedChanged
        If Me.rdoByUPCNumber.Checked = True Then
            If _currentSort <> 1 Then
                Dim dtlupc As Guid = Guid.Empty
                If Not Me.CurrentBoundItem Is Nothing Then dtlupc = Me.CurrentBoundItem.ID
                Me.NavigatorControl.DisplayMember = "UPCViewString"
                ' Sorting changes the lists in place, so a CurrencyManager refresh is needed
                ' afterwards for the view to show the new order.
                For Each cat As cFoodCategory In Me._presenter.Data.cFoodCategoryList
                    For Each [sub] As cProduct In cat.cProductList
                        For Each cont As cProdContainer In [sub].cProdContainerList
                            cont.cDetailProductList.Sort(AddressOf cont.CompareDetailsByUPCAndEffectDt)
                            cont.cDetailActiveProductList.Sort(AddressOf cont.CompareDetailsByUPCAndEffectDt)
                            cont.cDetailInactiveProductList.Sort(AddressOf cont.CompareDetailsByUPCAndEffectDt)
                        Next
                    Next
                Next

                Me._currentSort = 1
                Me.bsDetailProduct.CurrencyManager.Refresh()
                Me.ResetProdDetailPosition(dtlupc)
                Me._presenter.SortByDesc = False
            End If
        ElseIf Me.rdoByDescription.Checked = True Then
            If _currentSort <> 0 Then
                Dim descid As Guid = Guid.Empty
                If Not Me.CurrentBoundItem Is Nothing Then descid = Me.CurrentBoundItem.ID
                Me.NavigatorControl.DisplayMember = "DescriptionViewString"
                For Each cat As cFoodCategory In Me._presenter.Data.cFoodCategoryList
                    For Each [sub] As cProduct In cat.cProductList
                        For Each cont As cProdContainer In [sub].cProdContainerList
                            cont.cDetailProductList.Sort(AddressOf cont.CompareDetailsByDescAndEffectDt)
                            cont.cDetailActiveProductList.Sort(AddressOf cont.CompareDetailsByDescAndEffectDt)
                            cont.cDetailInactiveProductList.Sort(AddressOf cont.CompareDetailsByDescAndEffectDt)
                        Next
                    Next
                Next

                Me._currentSort = 0
                Me.bsDetailProduct.CurrencyManager.Refresh()
                Me.ResetProdDetailPosition(descid)
                Me._presenter.SortByDesc = True
            End If
        End If
    End Sub


    ''' <summary>
    ''' Handles CurrentChanged for containers and details. A new row that is current is formatted
    ''' for adding once, validated, and has its subcategory, detail and container positions
    ''' recorded. Otherwise only the first level whose recorded position differs, checked top-down,
    ''' is reformatted and recorded. Example: a move to another container with the same category and
    ''' subcategory takes the container branch only.
    ''' </summary>
    Protected Overridable Sub OnCurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bsProductContainer.CurrentChanged, bsDetailProduct.CurrentChanged
        If Me._changingFormat = True Then Exit Sub
        Dim isnewRec As Boolean = False
        Dim isvalid As Boolean = False
        If Me._enableValidate = True AndAlso _
           Not Me._presenter Is Nothing AndAlso Not Me.NavigatorControl.BindingSource Is Nothing _
           AndAlso Not Me.CurrentBoundItem Is Nothing AndAlso Me.CurrentBoundItem.isNew = True Then
            isnewRec = True
            If Me._addingNew = True Then
                Me._addingNew = False
                FormatView(FormatType.Adding)
            End If
            isvalid = DirectValidationAndNavigation(False)

            ' The new row's positions are recorded so that OnListChanged treats edits to it as
            ' edits to the current row.
            If Me._presenter.RecPosSubcategory <> Me.bsProduct.Position Then
                Me._presenter.RecPosSubcategory = Me.bsProduct.Position
            End If

            If Me._presenter.RecPosProdDtl <> Me.bsDetailProduct.Position Then
                Me._presenter.RecPosProdDtl = Me.bsDetailProduct.Position
            End If

            If Me._presenter.RecPosContainer <> Me.bsProductContainer.Position Then
                Me._presenter.RecPosContainer = Me.bsProductContainer.Position
            End If
        End If
        If isnewRec = True Then
            If isvalid = True Then
                Me.FormatView(FormatType.ValidatedTrue)
            Else
                Me.FormatView(FormatType.ValidatedFalse)
            End If
        ElseIf Me._presenter.RecPosCategory <> Me.bsFoodCategory.Position Then ' category changed - for update control
            Me.FormatView(FormatType.Navigating) ' needed for update controls
            Me._presenter.RecPosCategory = Me.bsFoodCategory.Position
        ElseIf Me._presenter.RecPosSubcategory <> Me.bsProduct.Position Then ' Subcategory changed - for update control
            Me.FormatView(FormatType.Navigating) ' needed for update controls
            Me._presenter.RecPosSubcategory = Me.bsProduct.Position
        ElseIf Me._presenter.RecPosContainer <> Me.bsProductContainer.Position Then
            Me.FormatView(FormatType.Navigating) ' needed to update controls
            Me._presenter.RecPosContainer = Me.bsProductContainer.Position
        ElseIf Me._presenter.RecPosProdDtl <> Me.bsDetailProduct.Position Then
            Me.FormatView(FormatType.Navigating) ' needed to update controls
            Me._presenter.RecPosProdDtl = Me.bsDetailProduct.Position
        End If
    End Sub

    ''' <summary>
    ''' Runs only when the category position truly changed. The navigator is reset, and a category
    ''' with no subcategory is formatted as navigation with validation off. RecPosCategory is not
    ''' updated here; OnCurrentChanged does that.
    ''' </summary>
    Private Sub OnCategoryChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bsFoodCategory.CurrentChanged
        If Me._changingFormat = True OrElse Me._presenter.RecPosCategory = Me.bsFoodCategory.Position Then Exit Sub
        ' do when and why category position changes
        ' _presenter.RecPosCategory <> bsFoodCategory.position
        ' check security for category
        ' 1. Next/Prev or Selected from the navigator. (a DV to DV move)
        ' 2. Add (DV to EV-Add)
        ' 3. Delete (DV to new DV, depending if record was the last one and no other records exist)
        ' 4. Cancel (EV-Add to DV)
        ' 5. Validation/Invalidation (a DV) (if we do this here more than one time, we will have problems)
        ' 6. Edit(a DV to an EV)
        ' 7. Save (a DV)
        ' 8. While editing no changes (a DV)

        ' need to deal with the navigator business when it changes
        Me.NavigatorControl.ResetCurrent()
        If Me.CurrentBoundCategory.cProductList.Count <= 0 Then
            Me.FormatView(FormatType.Navigating)
            Me._enableValidate = False
        End If
    End Sub

    ''' <summary>
    ''' Same pattern one level down: a subcategory without containers is formatted as navigation and
    ''' validation is switched off.
    ''' </summary>
    Private Sub OnProductChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bsProduct.CurrentChanged
        If Me._changingFormat = True OrElse Me._presenter.RecPosSubcategory = Me.bsProduct.Position Then Exit Sub
        ' do when and why category position changes
        ' _presenter.RecPosSubcategory <> bsProduct.position
        ' check security for category
        ' 1. Next/Prev or Selected from the navigator. (a DV to DV move)
        ' 2. Add (DV to EV-Add)
        ' 3. Delete (DV to new DV, depending if record was the last one and no other records exist)
        ' 4. Cancel (EV-Add to DV)
        ' 5. Validation/Invalidation (a DV) (if we do this here more than one time, we will have problems)
        ' 6. Edit(a DV to an EV)
        ' 7. Save (a DV)
        ' 8. While editing no changes (a DV)

        ' need to deal with the navigator business when it changes
        Me.NavigatorControl.ResetCurrent()
        If Not Me.CurrentBoundSubcategory Is Nothing AndAlso Me.CurrentBoundSubcategory.cProdContainerList.Count <= 0 Then
            Me.FormatView(FormatType.Navigating)
            Me._enableValidate = False
        End If
    End Sub

    ''' <summary>
    ''' A container without detail products only needs reformatting; its recorded position is left
    ''' for OnCurrentChanged to update.
    ''' </summary>
    Private Sub OnContainerChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bsProductContainer.CurrentChanged

        If Me._changingFormat = True OrElse Me._presenter.RecPosContainer = Me.bsProductContainer.Position Then Exit Sub
        ' need to deal with the navigator business when it changes
        Me.NavigatorControl.ResetCurrent()
        If Not Me.CurrentBoundContainer Is Nothing AndAlso Me.CurrentBoundContainer.cDetailProductList.Count <= 0 Then
            Me.FormatView(FormatType.Navigating)
        End If
    End Sub

    ''' <summary>
    ''' Only digits and control keys such as Backspace reach the position box; any other key is
    ''' swallowed.
    ''' </summary>
    Private Sub SubcategoryNavigatorPositionItem_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SubcategoryNavigatorPositionItem.KeyPress
        If Not System.Char.IsControl(e.KeyChar) AndAlso Not System.Char.IsDigit(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub ContainerNavigatorPositionItem_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ContainerNavigatorPositionItem.KeyPress
        If Not System.Char.IsControl(e.KeyChar) AndAlso Not System.Char.IsDigit(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Choosing another subcategory in the combobox ends the editing state: validation is switched
    ''' off and the fields are locked.
    ''' </summary>
    Private Sub cboSubcategoryNavigator_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSubcategoryNavigator.SelectedIndexChanged

        If Me._presenter.RecPosSubcategory <> Me.bsProduct.Position Then
            Me._enableValidate = False
            Me.MakeReadOnly(True)
        End If

    End Sub

    Private Sub cboContainerNavigator_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboContainerNavigator.SelectedIndexChanged

        If Me._presenter.RecPosContainer <> Me.bsProductContainer.Position Then
            Me._enableValidate = False
            Me.MakeReadOnly(True)
        End If

    End Sub

    ''' <summary>
    ''' Every next/previous click on the upper navigators switches live validation off before the
    ''' move takes effect.
    ''' </summary>
    Private Sub UpperNavigators_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    ContainerNavigatorMoveNextItem.Click, _
    ContainerNavigatorMovePrevItem.Click, _
    SubcategoryNavigatorMoveNextItem.Click, _
    SubcategoryNavigatorMovePreviousItem.Click, _
    bngPrimary.MoveNextItemClick, _
    bngPrimary.MovePreviousItemClick

        ' disable validation
        Me._enableValidate = False

    End Sub

    ''' <summary>
    ''' The maximum length follows the current item's format, so switching format also changes how
    ''' many characters the UPC box accepts.
    ''' </summary>
    Private Sub cboUPCFormat_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUPCFormat.SelectedValueChanged
        If Me.CurrentBoundItem Is Nothing Then Exit Sub
        Me.txtUPCNumber.MaxLength = Me.CurrentBoundItem.GetFormattedUPCMaxLength
    End Sub

    ''' <summary>
    ''' Select Case True takes the first case that holds. An unconfirmed change restores
    ''' _prevUPCFormat. UPCE to UPCA converts a 7-character entry, and UPCA to UPCE converts a
    ''' 12-character one; anything else clears the UPC. Any other change of format clears it too,
    ''' and choosing the same format leaves it alone.
    ''' </summary>
    Private Sub cboUPCFormat_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUPCFormat.SelectionChangeCommitted

        If CurrentBoundItem IsNot Nothing Then

            Select Case True

                ' Also reached when the list was never opened since the last reset, because only
                ' the drop-down handler sets the confirmation flag.
                Case Not _changeUPCConfirmed

                    Me.cboUPCFormat.SelectedValue = _prevUPCFormat
                    Me.CurrentBoundItem.TypeCd = _prevUPCFormat
                    llblCheckDigitTool.Focus()

                ' When the item had no UPC at drop-down time, _prevUPCFormat stays empty and this
                ' conversion cannot match, so a new choice falls through to the last case.
                Case Me.cboUPCFormat.SelectedValue = "UPCA" And _prevUPCFormat = "UPCE"

                    If Not String.IsNullOrEmpty(txtUPCNumber.Text) AndAlso txtUPCNumber.Text.Trim.Length = 7 Then
                        Me.CurrentBoundItem.UPC = cDetailProduct.UPCEtoUPCA(Me.CurrentBoundItem.UPC)
                    Else
                        Me.CurrentBoundItem.UPC = String.Empty
                    End If

                Case Me.cboUPCFormat.SelectedValue = "UPCE" And _prevUPCFormat = "UPCA"

                    If Not String.IsNullOrEmpty(txtUPCNumber.Text) AndAlso txtUPCNumber.Text.Trim.Length = 12 Then
                        Me.CurrentBoundItem.UPC = cDetailProduct.UPCAtoUPCE(Me.CurrentBoundItem.UPC)
                    Else
                        Me.CurrentBoundItem.UPC = String.Empty
                    End If

                Case Me.cboUPCFormat.SelectedValue <> _prevUPCFormat

                    Me.CurrentBoundItem.UPC = String.Empty

            End Select

            ' The check-digit tool is usable only once a format is selected.
            Me.llblCheckDigitTool.Enabled = Not String.IsNullOrEmpty(CStr(Me.cboUPCFormat.SelectedValue))

        End If

    End Sub

    ''' <summary>
    ''' Opening the list on an editable item asks for confirmation only when a UPC is already
    ''' entered, and records its current format so the commit can convert or restore it. A refusal
    ''' toggles Enabled to close the list.
    ''' </summary>
    Private Sub cboUPCFormat_DropDown(ByVal sender As Object, ByVal e As EventArgs) Handles cboUPCFormat.DropDown

        If Me.CurrentBoundItem IsNot Nothing Then

            If Not Me.cboUPCFormat.ReadOnly Then

                _changeUPCConfirmed = True

                If Not String.IsNullOrEmpty(CurrentBoundItem.UPC) Then
                    _prevUPCFormat = CurrentBoundItem.TypeCd
                    If Me._presenter.ConfirmUPCFormatChange Then
                        _changeUPCConfirmed = True
                    Else
                        ' Disable/reEnable to Drop down
                        Me.cboUPCFormat.Enabled = False
                        _changeUPCConfirmed = False
                        ' Re-enabling lets the user try again; the False flag makes the next
                        ' commit revert to _prevUPCFormat.
                        Me.cboUPCFormat.Enabled = True
                    End If
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' When units go from empty to a value, or from one value to another, the same number is copied
    ''' into package size and benefit quantity. Example: 6 becoming 12 sets both to 12. Clearing the
    ''' value copies nothing.
    ''' </summary>
    Private Sub txtUnits_Validated(sender As System.Object, e As System.EventArgs) Handles txtUnits.Validated

        If Me.CurrentBoundItem Is Nothing Then Exit Sub

        Dim changeFromNull As Boolean = False
        Dim changeFromOldValue As Boolean = False

        If Not _prevQuantity.HasValue AndAlso Me.CurrentBoundItem.Quantity.HasValue Then
            changeFromNull = True
        ElseIf _prevQuantity.HasValue AndAlso Me.CurrentBoundItem.Quantity.HasValue Then
            ' Both sides have values here, so the lifted comparison gives a definite True or
            ' False.
            changeFromOldValue = Me.CurrentBoundItem.Quantity <> _prevQuantity
        End If

        If changeFromNull = True OrElse changeFromOldValue = True Then
            Me.CurrentBoundItem.PackageSize = Me.CurrentBoundItem.Quantity
            Me.CurrentBoundItem.BenefitQty = Me.CurrentBoundItem.Quantity
            ' ResetCurrentItem makes the bound size and benefit boxes show the values copied in
            ' code.
            Me.bsDetailProduct.ResetCurrentItem()
        End If

    End Sub

    ''' <summary>
    ''' Captures Quantity when validation of the units box starts, for comparison in
    ''' txtUnits_Validated.
    ''' </summary>
    Private Sub txtUnits_Validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles txtUnits.Validating

        If Me.CurrentBoundItem IsNot Nothing Then
            _prevQuantity = Me.CurrentBoundItem.Quantity
        End If

    End Sub

    ''' <summary>
    ''' The guard is raised while the check-digit popup writes into the item so that no intermediate
    ''' list change reformats the view; the earlier value is restored, not just False, and the item
    ''' is revalidated afterwards.
    ''' </summary>
    Private Sub llblCheckDigitTool_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblCheckDigitTool.LinkClicked
        If Not Me.CurrentBoundItem Is Nothing Then
            Dim presChangeFlag As Boolean = Me._changingFormat
            Me._changingFormat = True
            'Execute Check Digit calculator and populate CheckDigit into UPCNumber textbox. 
            Me._presenter.CheckDigitToolPopup(Me.CurrentBoundItem)

            Me._changingFormat = presChangeFlag
            Me.DirectValidationAndNavigation(False)
        End If
    End Sub

    ''' <summary>
    ''' ItemCheck fires before the box changes, so e.NewValue is the coming state, and e.Index is
    ''' read against ActiveAPLTypeCodes, the list BindAPLTypes binds. Unchecking moves an existing
    ''' row to the deleted list. Checking reuses a row from the deleted list when there is one, and
    ''' otherwise creates a new one, so a code is never listed twice.
    ''' </summary>
    Private Sub cblAPLType_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles cblAPLType.ItemCheck

        If Not Me.CurrentBoundItem Is Nothing AndAlso Me._enableValidate = True Then
            Dim detProdAPLTypeCheck As cDetailProductAPLType = Nothing
            'Don't add it if List is Nothing and don't assign the cCode twice to cDetailProductAPLTypeList
            Dim codeAPLType As cCode = Me._presenter.ActiveAPLTypeCodes(e.Index)

            ' FindFirstInTheList matches on the APLTypeCd key and leaves Nothing in
            ' detProdAPLTypeCheck when nothing matches.
            Dim findAPLType As New Hashtable
            findAPLType.Add("APLTypeCd", codeAPLType.AssignedCd)
            Me.CurrentBoundItem.cDetailProductAPLTypeList.FindFirstInTheList(findAPLType, detProdAPLTypeCheck)

            If e.NewValue = System.Windows.Forms.CheckState.Unchecked AndAlso Not detProdAPLTypeCheck Is Nothing Then
                'Add Deleted Sub Category Container (DB Delete When Saved)
                Me.CurrentBoundItem.cDetailProductAPLTypeDeletedList.Add(detProdAPLTypeCheck)
                Me.CurrentBoundItem.cDetailProductAPLTypeList.Remove(detProdAPLTypeCheck)
            ElseIf e.NewValue = System.Windows.Forms.CheckState.Checked AndAlso detProdAPLTypeCheck Is Nothing Then
                ' Taking the row back from the deleted list keeps the row already loaded for this
                ' code instead of creating a duplicate.
                Me.CurrentBoundItem.cDetailProductAPLTypeDeletedList.FindFirstInTheList(findAPLType, detProdAPLTypeCheck)
                If Not detProdAPLTypeCheck Is Nothing Then
                    'the last entry was not yet saved to the database.  It can be read from the delete list and reapplied. when saved it will be added.
                    Me.CurrentBoundItem.cDetailProductAPLTypeList.Add(detProdAPLTypeCheck)
                    Me.CurrentBoundItem.cDetailProductAPLTypeDeletedList.Remove(detProdAPLTypeCheck)
                Else
                    'This makes it a new item, which will be added to the db or skipped if not checked when saved. 
                    Dim newDetailProductAPLType As New cDetailProductAPLType(True, Me.CurrentBoundItem.ID, codeAPLType.AssignedCd)
                    Me.CurrentBoundItem.cDetailProductAPLTypeList.Add(newDetailProductAPLType)
                End If
            End If
            Me.DirectValidationAndNavigation(False)
        End If

    End Sub

    ''' <summary>
    ''' Stretches the secondary navigator to the form width, but never below its minimum width; the
    ''' tertiary navigator is resized only outside EBT because FormatInitialView hides it under EBT.
    ''' </summary>
    Private Sub UPCDetailProductsView_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged

        Dim formSize As Size = Me.Size

        Dim ctrlSize As Size = bngSecondary.Size
        ctrlSize.Width = formSize.Width
        If ctrlSize.Width >= bngSecondary.MinimumSize.Width Then
            bngSecondary.Size = ctrlSize
        End If

        If Me._stateFoodDeliveryType <> "EBT" Then

            Dim ctrlSize3 As Size = bngTertiary.Size
            ctrlSize3.Width = formSize.Width
            If ctrlSize3.Width >= bngTertiary.MinimumSize.Width Then
                bngTertiary.Size = ctrlSize3
            End If

        End If

    End Sub

    Private Sub cboUPCUnitOfMeasure_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUPCUnitOfMeasure.SelectionChangeCommitted

        If Me._presenter IsNot Nothing Then

            ' The presenter's default indexer turns the selected unit code into the text shown in
            ' the label.
            lblUnitOfMeasure.Text = Me._presenter(CStr(Me.cboUPCUnitOfMeasure.SelectedValue))

        End If

    End Sub
#End Region

#Region "Private Functions"

    ''' <summary>
    ''' Sizes the navigators, applies the stored sort and include preferences through the radios,
    ''' and fits the layout to the delivery type. The radio assignments raise their CheckedChanged
    ''' handlers, which sort the lists and set DataMember before the start position is applied last.
    ''' </summary>
    Private Sub FormatInitialView()

        Me.bngPrimary.lblNavigatorLeft.TextAlign = ContentAlignment.MiddleRight
        Me.lblNavigatorLeft.TextAlign = ContentAlignment.MiddleRight
        Me.lblContainerNavigatorLeft.TextAlign = ContentAlignment.MiddleRight
        Me.baseNavigatorUserControl.lblNavigatorLeft.TextAlign = ContentAlignment.MiddleRight

        ' All four navigator combos share one size, and all four left labels share another.
        Dim navSize As New Size(340, 25)
        Dim navLblSize As New Size(140, 22)

        Me.bngPrimary.cboNavigator.Size = navSize
        Me.cboSubcategoryNavigator.Size = navSize
        Me.cboContainerNavigator.Size = navSize
        Me.baseNavigatorUserControl.cboNavigator.Size = navSize

        Me.bngPrimary.lblNavigatorLeft.Size = navLblSize
        Me.lblNavigatorLeft.Size = navLblSize
        Me.lblContainerNavigatorLeft.Size = navLblSize
        Me.baseNavigatorUserControl.lblNavigatorLeft.Size = navLblSize

        ' if user preferences are desc, set default to desc
        If Me._presenter.SortByDesc = False Then
            ' _currentSort was set to 0 in OnLoad, so checking description does not re-sort, while
            ' checking UPC sorts every container by UPC.
            Me.rdoByUPCNumber.Checked = True
        Else
            Me.rdoByDescription.Checked = True
        End If

        ' IncludeAllDetails overrides DisplayActive; a DisplayActive other than 0 or 2 falls to
        ' active-only.
        If Me._presenter.IncludeAllDetails = True Then
            Me.rdoIncludeAll.Checked = True
        Else
            If Me._presenter.DisplayActive = 0 Then
                Me.rdoIncludeAll.Checked = True
            ElseIf Me._presenter.DisplayActive = 2 Then
                Me.rdoIncludeInactiveOnly.Checked = True
            Else
                Me.rdoIncludeActiveOnly.Checked = True
            End If
        End If

        ' Format initial view for EBT
        If Me._stateFoodDeliveryType = "EBT" Then
            Me.bngTertiary.Hide()
            Dim makeUpSpace As Integer
            makeUpSpace = Me.bngTertiary.Height
            ' Everything below the hidden navigator moves up by its height; for example a
            ' 200-pixel header with a 25-pixel navigator becomes 175 pixels tall.
            Dim newHeight As Integer = Me.pnlHeader.Height - makeUpSpace
            Me.pnlHeader.Size = New Size(770, newHeight)
            Dim detailY As Integer = Me.NavigatorControl.Location.Y - makeUpSpace

            Dim sizeplus As Size = Me.NavigatorControl.BindingNavigatorPositionItem.Size
            ' The position box is widened by 4 pixels.
            sizeplus.Width += 4

            Me.NavigatorControl.BindingNavigatorPositionItem.Size = sizeplus
            Me.NavigatorControl.Location = New Point(0, detailY)
            Me.NavigatorControl.Refresh()

            Dim ViewY As Integer = Me.grpView.Location.Y
            Dim includeY As Integer = Me.grpInclude.Location.Y
            Dim ViewX As Integer = Me.grpView.Location.X
            Dim includeX As Integer = Me.grpInclude.Location.X
            Me.grpView.Location = New Point(ViewX, ViewY - makeUpSpace)
            Me.grpInclude.Location = New Point(includeX, includeY - makeUpSpace)

            ' Applies the subcategory-number-0 rule to the first record shown.
            Me.CheckEBTNewEditForSubcategory()

            If _presenter.APLTypeIsUsed = False Then
                Me.lblAPLType.Enabled = False
                Me.lblAPLType.Visible = False
                Me.cblAPLType.Enabled = False
                Me.cblAPLType.Visible = False
            End If

        Else ' For Urban Access Default
            Me.llblManufacturer.Enabled = False
            Me.llblManufacturer.Visible = False
            Me.cboManufacturer.Enabled = False
            Me.cboManufacturer.Visible = False
            Me.llblInfoManufacturer.Enabled = False
            Me.llblInfoManufacturer.Visible = False
            Me.cboInfoManufacturer.Enabled = False
            Me.cboInfoManufacturer.Visible = False
            Me.lblAPLType.Enabled = False
            Me.lblAPLType.Visible = False
            Me.cblAPLType.Enabled = False
            Me.cblAPLType.Visible = False
        End If
        ' Applied after the radios so that the filter change does not move the start position
        ' afterwards.
        Me.bsDetailProduct.Position = Me._upcStartPosition
    End Sub

    ''' <summary>
    ''' Navigating carries almost all the work: it resets the navigator unless a Next/Previous click
    ''' preceded it, and sets Add and Edit from the container's visible list and the rights. It then
    ''' rebinds the APL types, refreshes the unit labels and clears error messages. Adding rebinds
    ''' the APL types, and both Adding and Editing clear UPCSForContainer.
    ''' </summary>
    Private Sub FormatView(ByVal thisFormatType As FormatType)

        Select Case thisFormatType

            Case FormatType.Adding
                ' start on the record
                'come in clear
                Me._presenter.UPCSForContainer = Nothing
                ' The new row is current when Adding is formatted, so its default APL type shows
                ' as checked.
                BindAPLTypes()

            Case FormatType.Editing
                ' start on the record
                'come in clear
                Me._presenter.UPCSForContainer = Nothing

            Case FormatType.Navigating
                ' After a base Next/Previous click the navigator has already moved, so the reset
                ' and re-raise are skipped.
                If Me._moveEvent = False Then
                    Me.NavigatorControl.ResetCurrent()
                    MyBase.OnCboNavigatorSelectedIndexChanged()
                End If

                ' Focus is parked off the edit fields while navigating.
                Me.SetFocus()

                If Not Me.CurrentBoundContainer Is Nothing Then
                    'Populate the unit of Measure label when the Form Navigating or Saving
                    lblUnitTypeValue.Text = _presenter.GetContainerUOMDescription(Me.CurrentBoundContainer.ContainerSizeCd)

                    ' Checks whichever list DisplayActive shows. Example: with DisplayActive 1 and
                    ' a container that has only inactive UPCs, eVal is False, so Edit is off and
                    ' Add depends on _canAdd.
                    Dim eVal As Boolean = True
                    Select Case Me._presenter.DisplayActive
                        Case 0
                            If Me.CurrentBoundContainer.cDetailProductList Is Nothing OrElse _
                               Me.CurrentBoundContainer.cDetailProductList.Count <= 0 Then eVal = False
                        Case 1
                            If Me.CurrentBoundContainer.cDetailActiveProductList Is Nothing OrElse _
                               Me.CurrentBoundContainer.cDetailActiveProductList.Count <= 0 Then eVal = False
                        Case 2
                            If Me.CurrentBoundContainer.cDetailInactiveProductList Is Nothing OrElse _
                               Me.CurrentBoundContainer.cDetailInactiveProductList.Count <= 0 Then eVal = False
                    End Select
                    If Not eVal = True Then
                        ' The guard wraps the AllowNew change because setting AllowNew raises a
                        ' ListChanged reset.
                        Me._changingFormat = True
                        Me.baseNavigatorUserControl.NavigatorEditIsEnabled = False
                        If Me._canAdd = True Then
                            Me.baseNavigatorUserControl.NavigatorAddIsEnabled = True
                            Me.bsDetailProduct.AllowNew = True
                        End If
                        Me._changingFormat = False
                    Else
                        'turn on edit
                        'Turn on add
                        If Me._canAdd = True Then
                            Me.baseNavigatorUserControl.NavigatorAddIsEnabled = True
                            Me.bsDetailProduct.AllowNew = True
                        End If
                        If Me._canEdit = True Then Me.baseNavigatorUserControl.NavigatorEditIsEnabled = True
                        Me._changingFormat = False
                    End If
                    'do the subcategory
                    If Me._stateFoodDeliveryType = "EBT" Then
                        ' Runs after Add and Edit were enabled above so that its restriction wins.
                        Me.CheckEBTNewEditForSubcategory()
                    End If
                Else
                    'turn off edit
                    'turn off add
                    Me.lblUnitTypeValue.Text = String.Empty
                    lblUnitOfMeasure.Text = String.Empty
                    ' With no container, nothing can be added or edited, whatever the rights
                    ' allow.
                    Me._changingFormat = True
                    Me.baseNavigatorUserControl.NavigatorAddIsEnabled = False
                    Me.bsDetailProduct.AllowNew = False
                    Me.baseNavigatorUserControl.NavigatorEditIsEnabled = False
                    Me._changingFormat = False
                End If

                ' Rebinding here makes the checked boxes follow the newly current item.
                BindAPLTypes()

                'Populate the unit of Measure label when the Form Navigating or Saving
                If Not Me.CurrentBoundItem Is Nothing AndAlso Not Me.CurrentBoundContainer Is Nothing Then
                    ' The unit label is filled only when both an item and a container are bound.
                    lblUnitOfMeasure.Text = _presenter(Me.CurrentBoundItem.UnitofMeasureCd)
                Else
                    lblUnitOfMeasure.Text = String.Empty
                End If

                ' Added the following for UAT problem with Alpha numeric error msg showing through in subsequent records
                Me._presenter.ClearErrorMessages()
                ' clean up flag
                Me._moveEvent = False
        End Select

    End Sub

    ''' <summary>
    ''' Refreshes the UPC required markers and validates the current item, except on delete, which
    ''' counts as valid. It then copies the stored UPC and pushes the item's changes to the
    ''' container's related lists. Finally every navigator is enabled or disabled by the result, so
    ''' an invalid row cannot be left.
    ''' </summary>
    Private Function DirectValidationAndNavigation(ByVal isDelete As Boolean) As Boolean

        ' Required markers are refreshed before validation so they match the text being validated.
        Me.CheckUPCNumber()

        Dim validReturn As Boolean
        ' On delete, validReturn is simply True.
        If isDelete = True Then
            validReturn = isDelete
        Else
            validReturn = Me._presenter.Validate(Me.CurrentBoundItem, CType(Me.bsDetailProduct.List, ClientList(Of cDetailProduct)), Me.CurrentBoundSubcategory, Me.CurrentBoundCategory)
        End If

        ' The bound item, container and binding source must all exist because the update below
        ' uses each of them.
        If Me.CurrentBoundItem IsNot Nothing AndAlso Me.CurrentBoundContainer IsNot Nothing AndAlso Me.bsDetailProduct IsNot Nothing Then
            Me.txtStoredUPC.Text = Me.CurrentBoundItem.StoredUPC
            ' update the level
            'If this is being done children are not loaded yet. That is causing father to act on one child instead of all.
            If Me.bsDetailProduct.DataMember = ALL_DETAIL_LIST Then
                ' On the full list the filtered lists are updated from the item; on a filtered
                ' list the master list is updated, which needs the category and subcategory
                ' numbers.
                Me.CurrentBoundContainer.UpdateRelatedProdDtlFiltered(Me.CurrentBoundItem)
            Else
                Me.CurrentBoundContainer.UpdateRelatedProdDtlMaster(Me.CurrentBoundItem, Me.CurrentBoundCategory.CategoryNr, Me.CurrentBoundSubcategory.SubCategoryNr)
            End If
        End If

        'disable the going to another line of dtlProd
        Me.NavigatorControl.EnableNavigation = validReturn
        ' The sort and include groups are locked too, since re-sorting or refiltering would also
        ' move off the row.
        Me.grpView.Enabled = validReturn
        Me.grpInclude.Enabled = validReturn

        ' Each next button also stays off at the last row and each previous button at the first.
        ' Example: with 3 subcategories at position 2, next is disabled even when the row is
        ' valid.
        Me.SubcategoryNavigatorMoveNextItem.Enabled = validReturn And Not Me.bsProduct.Position >= (Me.bsProduct.Count - 1)
        Me.SubcategoryNavigatorMovePreviousItem.Enabled = validReturn And Not Me.bsProduct.Position <= 0
        Me.cboSubcategoryNavigator.Enabled = validReturn
        Me.SubcategoryNavigatorPositionItem.ReadOnly = Not validReturn
        Me.ContainerNavigatorMoveNextItem.Enabled = validReturn And Not Me.bsProductContainer.Position >= Me.bsProductContainer.Count - 1
        Me.ContainerNavigatorMovePrevItem.Enabled = validReturn And Not Me.bsProductContainer.Position <= 0
        Me.cboContainerNavigator.Enabled = validReturn
        Me.ContainerNavigatorPositionItem.ReadOnly = Not validReturn

        Me.bngPrimary.EnableNavigation = validReturn

        Return validReturn

    End Function

    ''' <summary>
    ''' Outside EBT, the unit, package size and benefit labels are marked required only while
    ''' txtUPCNumber holds non-blank text.
    ''' </summary>
    Private Sub CheckUPCNumber()

        ' Under EBT these fields are always required while editing, as MakeReadOnly sets them.
        If Me._stateFoodDeliveryType = "EBT" Then Exit Sub

        ' Make UPC number a required field
        If Not Me.CurrentBoundItem Is Nothing Then
            Dim regUPC As Boolean = Not String.IsNullOrEmpty(Me.txtUPCNumber.Text) AndAlso Not String.IsNullOrEmpty(Me.txtUPCNumber.Text.Trim)

            Me.extBase.SetRequired(Me.lblUPCUnitOfMeasure, regUPC)
            Me.extBase.SetRequired(Me.lblPackageSize, regUPC)
            Me.extBase.SetRequired(Me.lblBenefitQuantity, regUPC)
            Me.extBase.SetRequired(Me.lblBenefitDescription, regUPC)
        End If

    End Sub

    ''' <summary>
    ''' Under EBT, a subcategory numbered 0 accepts no new or edited detail products; Add, AllowNew
    ''' and Edit are switched off inside the guard.
    ''' </summary>
    Private Sub CheckEBTNewEditForSubcategory()

        If Not Me.CurrentBoundSubcategory Is Nothing Then
            If Me.CurrentBoundSubcategory.SubCategoryNr = 0 Then
                Me._changingFormat = True
                Me.baseNavigatorUserControl.NavigatorAddIsEnabled = False
                Me.bsDetailProduct.AllowNew = False
                Me.baseNavigatorUserControl.NavigatorEditIsEnabled = False
                Me._changingFormat = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Linear search of the bound list by ID; Guid.Empty, or an ID not in the list, leaves the
    ''' position unchanged.
    ''' </summary>
    Private Sub ResetProdDetailPosition(ByVal id As Guid)

        If Not id = Guid.Empty Then
            For i As Integer = 0 To Me.bsDetailProduct.Count - 1
                Dim detProd As cDetailProduct = CType(Me.bsDetailProduct.Item(i), cDetailProduct)
                If detProd.ID = id Then
                    Me.bsDetailProduct.Position = i
                    Exit Sub
                End If
            Next
        End If

    End Sub

    Private Sub bsDetailProduct_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bsDetailProduct.PositionChanged

        ' Mono raises PositionChanged when InitializeComponent ends the binding source's initialisation,
        ' before the presenter is injected, and at position -1 while a new list of items is set: there is
        ' no current item to apply the rights to yet. A list with no item (a container without UPC) takes
        ' them, as the view opened on it does.
        If _presenter Is Nothing OrElse (Me.bsDetailProduct.Position < 0 AndAlso Me.bsDetailProduct.Count > 0) Then Return
        ' Permissions are recomputed on every move because the delete right depends on whether the
        ' current item or container is new.
        Me.SetSecurity()

    End Sub


#End Region

End Class
End Namespace
