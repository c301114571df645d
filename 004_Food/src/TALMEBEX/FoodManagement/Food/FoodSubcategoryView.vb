' Shows food subcategories (products) grouped under food categories, with a primary navigator over
' categories and a secondary navigator over the products of the current category. The presenter
' supplies the data, lookup lists, permissions and subcategory validation. The view chains
' bsProduct to bsFoodCategory, so changing the category swaps the product list. OnLoad and OnShown
' must run before editing, because they set the read-only state, the state delivery type and the
' add/edit/delete rights. Events from the binding sources feed FormatView and the presenter's
' validation, which lock navigation while the current subcategory is invalid; _changingEnabling
' keeps those handlers from reacting to changes that FormatView itself makes.
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Layout
Imports TALMEBEX.Infrastructure.Control
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports Microsoft.Practices.ObjectBuilder
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities


Namespace TALMEBEX.FoodManagement.Food
''' <summary>
''' Tracks the last category and subcategory positions through the presenter's RecPosCategory and
''' RecPosSubcategory, so that only a real move resets the view.
''' </summary>
<SmartPart()> _
Public Class FoodSubcategoryView
    Inherits TALMEBEX.Infrastructure.Layout.BaseClass_HeaderNavigator_Form
    Implements IFoodSubcategoryView

#Region " Windows Form Designer generated code "

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Passes each binding source together with the name of the list it shows; products are
        ' read from each category's cProductList, which OnCategoryChanged and FormatView also
        ' count.
        KeepDataMember(Me.bsFoodCategory, "cFoodCategoryList")
        KeepDataMember(Me.bsProduct, "cProductList")

        ' A form must not be top-level before it can be placed inside another container, which is
        ' how this smart part is hosted.
        Me.TopLevel = False

        'Add any initialization after the InitializeComponent() call.

    End Sub

#End Region

#Region "Other Variables"

    ''' <summary>
    ''' Mode passed to FormatView; Navigating is 1, so the values run from 1 to 5.
    ''' </summary>
    Private Enum FormatType
        Navigating = 1
        Editing
        Adding
        ValidatedTrue
        ValidatedFalse
    End Enum

    ''' <summary>
    ''' Injected through the Presenter property; OnLoad reads it at once, so it must be set before
    ''' the form loads.
    ''' </summary>
    Private _presenter As FoodSubcategoryViewPresenter = Nothing
    ''' <summary>
    ''' Read once in OnLoad; the value "EBT" hides the manufacturer and auto split controls and
    ''' skips the manufacturer permission check.
    ''' </summary>
    Private _stateFoodDeliveryType As String
    ''' <summary>
    ''' True only while FormatView changes the Add and Edit buttons or AllowNew, so OnCurrentChanged
    ''' and OnCategoryChanged ignore any events those changes raise.
    ''' </summary>
    Private _changingEnabling As Boolean = False
    ''' <summary>
    ''' Combined with the edit state to enable the manufacturer link in MakeReadOnly; OnShown sets
    ''' it from the "Manufacturer - Details" permission for states other than "EBT".
    ''' </summary>
    Private _manufacturerCanAccess As Boolean = True
    ''' <summary>
    ''' Set after a next or previous move; the next Navigating format then skips resynchronizing the
    ''' navigator, and that format clears the flag.
    ''' </summary>
    Private _moveEvent As Boolean = False

#End Region

#Region "Properties"

    ''' <summary>
    ''' ObjectBuilder creates a new presenter for this attribute; the setter links it back to this
    ''' view so both sides can call each other.
    ''' </summary>
    <CreateNew()> _
    Public WriteOnly Property Presenter() As FoodSubcategoryViewPresenter
        Set(ByVal value As FoodSubcategoryViewPresenter)
            _presenter = value
            _presenter.View = Me
        End Set
    End Property


    ''' <summary>
    ''' Nothing when the category list is empty, so callers that dereference it need at least one
    ''' category.
    ''' </summary>
    Friend ReadOnly Property CurrentBoundCategory() As cFoodCategory Implements IFoodSubcategoryView.CurrentBoundCategory
        Get
            Return CType(bsFoodCategory.Current, cFoodCategory)
        End Get
    End Property

    ''' <summary>
    ''' Nothing when the current category has no products; OnEditItemClick and FormatView's Editing
    ''' branch dereference it without checking.
    ''' </summary>
    Friend ReadOnly Property CurrentBoundItem() As cProduct Implements IFoodSubcategoryView.CurrentBoundItem
        Get
            Return CType(bsProduct.Current, cProduct)
        End Get
    End Property

#End Region

#Region "Methods"

#Region "Overriden Methods"

#Region "OnLoad"

    ''' <summary>
    ''' The delivery type is read first because MakeReadOnly branches on it. All fields start
    ''' read-only until Add or Edit is used, and FormatInitialView runs after the base load.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

        _stateFoodDeliveryType = _presenter.StateFoodDeliveryType

        Me.MakeReadOnly(True)

        _presenter.OnViewReady()

        MyBase.OnLoad(e)

        FormatInitialView()

    End Sub
#End Region

#Region "Navigate"

    ''' <summary>
    ''' The flag is raised only after the base move returns, so it affects the next Navigating
    ''' format rather than one run during the move.
    ''' </summary>
    Protected Overrides Sub OnMoveNextItemClick()
        MyBase.OnMoveNextItemClick()
        _moveEvent = True
    End Sub

    Protected Overrides Sub OnMovePreviousItemClick()
        MyBase.OnMovePreviousItemClick()
        _moveEvent = True
    End Sub

#End Region

#Region "Add"

    ''' <summary>
    ''' Focus goes to the hidden txtFocus before the base adds an item; OnAddingNewProduct then
    ''' supplies the object and focuses the subcategory number.
    ''' </summary>
    Protected Overrides Sub OnAddNewItemClick()
        SetFocus()
        MyBase.OnAddNewItemClick()
    End Sub

#End Region

#Region "Edit"

    ''' <summary>
    ''' The Editing format runs first so cash value voucher items are cleared before validation.
    ''' Only active items are validated, and invalid ones lock navigation; deactivated items leave
    ''' navigation open.
    ''' </summary>
    Protected Overrides Sub OnEditItemClick()
        SetFocus()
        MyBase.OnEditItemClick()

        Me.FormatView(FormatType.Editing)

        If CurrentBoundItem.Deactivate = False Then
            Dim isValid As Boolean = _presenter.ValidateSubctg(CurrentBoundItem, CType(bsProduct.List, ClientList(Of cProduct)))
            Me.NavigatorControl.EnableNavigation = isValid
            If isValid Then
                Me.FormatView(FormatType.ValidatedTrue)
            Else
                Me.FormatView(FormatType.ValidatedFalse)
            End If
            Me.txtSubcategoryNumber.Focus()
        Else
            Me.NavigatorControl.EnableNavigation = True
        End If

    End Sub
#End Region

#End Region '*** Overriden Methods ***

    ''' <summary>
    ''' When the presenter returns no access object, add, edit and delete are all denied. These
    ''' flags are set before MyBase.OnShown runs.
    ''' </summary>
    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)

        Dim unitAccess As IUnitAccess

        unitAccess = _presenter.SetSecurity(MyBase.ViewName)

        If Not unitAccess Is Nothing Then
            _canAdd = unitAccess.CanAdd
            _canEdit = unitAccess.CanEdit
            _canDelete = unitAccess.CanDelete
        Else
            _canAdd = False
            _canEdit = False
            _canDelete = False
        End If

        If _stateFoodDeliveryType <> "EBT" Then

            _manufacturerCanAccess = True

            unitAccess = _presenter.SetSecurity("Manufacturer - Details")

            ' The empty branch keeps the True set above; access stays only when an access object
            ' exists and grants CanAccess.
            If Not unitAccess Is Nothing AndAlso unitAccess.CanAccess Then
            Else
                _manufacturerCanAccess = False
            End If

        End If

        MyBase.OnShown(e)

        'Refresh BindingNavigator Add/Edit buttons
        If _canEdit Then
            ' Refreshes the navigator buttons only when editing is allowed.
            Me.FormatView(FormatType.Navigating)
        End If

    End Sub
 
#Region "Bind Data"

    ''' <summary>
    ''' bsProduct takes bsFoodCategory as its source, so its list follows the current category. Each
    ''' combo clears its old bindings first; binding SelectedValue twice on one control would throw
    ''' when BindData runs again.
    ''' </summary>
    Public Sub BindData() Implements IFoodSubcategoryView.BindData

        bsFoodCategory.DataSource = _presenter.Data
        bsProduct.DataSource = bsFoodCategory

        'For the Primary Navigator
        bngPrimary.DisplayMember = "CategoryDisplayNumberAndName"
        bngPrimary.ValueMember = "FoodCategoryID"

        'For the Secondary Navigator
        Me.NavigatorControl.DisplayMember = "SubcategoryDisplayNumber"
        Me.NavigatorControl.ValueMember = "ID"    'PK

        Me.cboFormulaReportingType.DataBindings.Clear()
        Me.cboFormulaReportingType.ValueMember = "AssignedCd"
        Me.cboFormulaReportingType.DisplayMember = "LongDc"
        ' Each combo gets both the full code list and the active code list from the presenter,
        ' then binds its SelectedValue to a property of the current product.
        Me.cboFormulaReportingType.MyList = _presenter.FormulaTypeCodes
        Me.cboFormulaReportingType.MyActiveList = _presenter.ActiveFormulaTypeCodes
        Me.cboFormulaReportingType.DataBindings.Add(New WicBinding("SelectedValue", Me.bsProduct, "FormulaTypeCd", True))

        Me.cboRulesUOM.DataBindings.Clear()
        Me.cboRulesUOM.ValueMember = "AssignedCd"
        Me.cboRulesUOM.DisplayMember = "LongDc"
        Me.cboRulesUOM.MyList = _presenter.UOMCodes
        Me.cboRulesUOM.MyActiveList = _presenter.ActiveUOMCodes
        Me.cboRulesUOM.DataBindings.Add(New WicBinding("SelectedValue", Me.bsProduct, "UOMCd", True))

        Me.cboManufacturer.DataBindings.Clear()
        Me.cboManufacturer.ValueMember = "ID"
        Me.cboManufacturer.DisplayMember = "Name"
        Me.cboManufacturer.MyList = _presenter.Manufacturers
        Me.cboManufacturer.MyActiveList = _presenter.ActiveManufacturers
        Me.cboManufacturer.DataBindings.Add(New WicBinding("SelectedValue", Me.bsProduct, "ViewMan_ID", True))

    End Sub

    ''' <summary>
    ''' Rebinds and then restores the saved positions. The category is set first because moving it
    ''' replaces the product list that the subcategory position applies to.
    ''' </summary>
    Public Sub BindData(ByVal posCtg As Integer, ByVal posSubCtg As Integer) Implements IFoodSubcategoryView.BindData

        BindData()
        Me.bsFoodCategory.Position = posCtg
        Me.bsProduct.Position = posSubCtg
        FormatView(FormatType.Navigating)

    End Sub

    ''' <summary>
    ''' Searches the products of the current category for the given ID. If no match is found, the
    ''' position rebinding left stays in place; a match moves the cursor there before formatting.
    ''' </summary>
    Public Sub BindData(ByVal lastSubCtg As Guid) Implements IFoodSubcategoryView.BindData

        BindData()
        Me.NavigatorControl.ResetCurrent()
        Me.NavigatorControl.EnableNavigation = True

        'Find the position of the last subcategory
        Dim iCtr As Integer
        For iCtr = 0 To Me.bsProduct.Count - 1
            If CType(bsProduct(iCtr), cProduct).ID = lastSubCtg Then
                bsProduct.Position = iCtr
                Exit For
            End If
        Next

        FormatView(FormatType.Navigating)

    End Sub

#End Region

#End Region    '*** Methods***

#Region "Implement Interface IFoodSubCategoryView"

    ''' <summary>
    ''' Stops list change notifications, then drops the sources. Setting a WithEvents field to
    ''' Nothing also detaches its Handles handlers, so no event reaches the view after this.
    ''' </summary>
    Private Sub PrepareToClose() Implements IFoodSubcategoryView.PrepareToClose
        If bsProduct IsNot Nothing Then
            bsProduct.RaiseListChangedEvents = False
            bsProduct = Nothing
        End If

        If bsFoodCategory IsNot Nothing Then
            bsFoodCategory.RaiseListChangedEvents = False
            bsFoodCategory = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The hidden box takes focus so that no visible editor holds the caret while navigating.
    ''' </summary>
    Public Sub SetFocus() Implements IFoodSubcategoryView.SetFocus

        'set focus to hidden text focus 
        Me.txtFocus.Focus()
    End Sub

#End Region

#Region "Adjust View"

    ''' <summary>
    ''' A value of True locks the fields. Each text field also leaves the tab order, loses its
    ''' required marker and drops its undo buffer; Multiplier Issuance never shows a required
    ''' marker.
    ''' </summary>
    Protected Overrides Sub MakeReadOnly(ByVal value As Boolean) Implements IFoodSubcategoryView.MakeReadOnly
        ' Adjust Controls for Read-Only
        'Subcategory
        Me.txtSubcategory.ReadOnly = value
        Me.txtSubcategory.TabStop = Not value
        extBase.SetRequired(Me.lblSubcategory, Not value)
        If value Then
            Me.txtSubcategory.ClearUndo()
        End If

        'Subcategory Number
        Me.txtSubcategoryNumber.ReadOnly = value
        Me.txtSubcategoryNumber.TabStop = Not value
        extBase.SetRequired(Me.lblSubcategoryNumber, Not value)
        If value Then
            Me.txtSubcategoryNumber.ClearUndo()
        End If

        'Minimum Issuance
        Me.txtMinimumIssuance.ReadOnly = value
        Me.txtMinimumIssuance.TabStop = Not value
        extBase.SetRequired(Me.lblMinimumIssuance, Not value)
        If value Then
            Me.txtMinimumIssuance.ClearUndo()
        End If

        'Receipt Name
        Me.txtReceiptName.ReadOnly = value
        Me.txtReceiptName.TabStop = Not value
        extBase.SetRequired(Me.lblReceiptName, Not value)
        If value Then
            Me.txtReceiptName.ClearUndo()
        End If

        'Effective Date
        Me.dtmEffectiveDate.ReadOnly = value
        Me.dtmEffectiveDate.TabStop = Not value
        extBase.SetRequired(Me.lblEffectiveDate, Not value)

        'End Date
        Me.dtmEndDate.ReadOnly = value
        Me.dtmEndDate.TabStop = Not value
        extBase.SetRequired(Me.lblEndDate, Not value)

        'Multiplier Issuance
        Me.txtMultiplierIssuance.ReadOnly = value
        Me.txtMultiplierIssuance.TabStop = Not value
        If value Then
            Me.txtMultiplierIssuance.ClearUndo()
        End If

        'Rules UOM Code
        Me.cboRulesUOM.ReadOnly = value
        extBase.SetRequired(Me.lblRulesUOM, Not value)

        'If the category is of type Food then....
        If Not Me.CurrentBoundCategory Is Nothing Then
            If Me.CurrentBoundCategory.CashValueVoucherIn.HasValue Then
                If Me.CurrentBoundCategory.CashValueVoucherIn.Value Then
                    'Formula Reporting Type Code
                    Me.cboFormulaReportingType.ReadOnly = True
                    Me.chkInfantFood.Enabled = False
                    extBase.SetRequired(Me.lblFormulaReportingType, False)
                Else
                    'Formula Reporting Type Code
                    Me.cboFormulaReportingType.ReadOnly = value
                    Me.chkInfantFood.Enabled = Not value
                    If Me.CurrentBoundCategory IsNot Nothing AndAlso Me.CurrentBoundCategory.FormulaIn = True Then
                        extBase.SetRequired(Me.lblFormulaReportingType, Not value)
                    Else
                        extBase.SetRequired(Me.lblFormulaReportingType, False)
                    End If
                End If
            Else
                'Formula Reporting Type Code
                Me.cboFormulaReportingType.ReadOnly = value
                Me.chkInfantFood.Enabled = Not value
                If Me.CurrentBoundCategory IsNot Nothing AndAlso Me.CurrentBoundCategory.FormulaIn = True Then
                    extBase.SetRequired(Me.lblFormulaReportingType, Not value)
                Else
                    extBase.SetRequired(Me.lblFormulaReportingType, False)
                End If
            End If
        Else
            'Formula Reporting Type Code
            Me.cboFormulaReportingType.ReadOnly = value
            Me.chkInfantFood.Enabled = Not value
            If Me.CurrentBoundCategory IsNot Nothing AndAlso Me.CurrentBoundCategory.FormulaIn = True Then
                extBase.SetRequired(Me.lblFormulaReportingType, Not value)
            Else
                extBase.SetRequired(Me.lblFormulaReportingType, False)
            End If
        End If

        'Additional logic is required when the state is not an EBT state
        If _stateFoodDeliveryType <> "EBT" Then
            If Not Me.CurrentBoundCategory Is Nothing Then
                If Me.CurrentBoundCategory.CashValueVoucherIn.HasValue Then
                    If Me.CurrentBoundCategory.CashValueVoucherIn.Value Then
                        Me.chkAutoSplit.Enabled = False
                        Me.llblManufacturer.Enabled = False
                        Me.cboManufacturer.ReadOnly = True

                    Else
                        'Manufacturer and Auto Split across Fis
                        Me.chkAutoSplit.Enabled = Not value
                        Me.llblManufacturer.Enabled = Not value AndAlso _manufacturerCanAccess
                        Me.cboManufacturer.ReadOnly = value
                    End If
                Else
                    'Manufacturer and Auto Split across Fis
                    Me.chkAutoSplit.Enabled = Not value
                    Me.llblManufacturer.Enabled = Not value AndAlso _manufacturerCanAccess
                    Me.cboManufacturer.ReadOnly = value
                End If
            Else
                'Manufacturer and Auto Split across Fis
                Me.chkAutoSplit.Enabled = Not value
                Me.llblManufacturer.Enabled = Not value AndAlso _manufacturerCanAccess
                Me.cboManufacturer.ReadOnly = value
            End If
        End If

    End Sub

    ''' <summary>
    ''' Action to take bsProduct_CurrentChanged event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub OnCurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bsProduct.CurrentChanged

        'Disable manipulation of binding navigator buttons
        If Not _changingEnabling Then
            ' DoNotCheck marks that a new item was just validated, so the position comparison
            ' below is skipped.
            Dim DoNotCheck As Boolean = False
            Dim isValid As Boolean = False

            ' Runs only for a new, unsaved product while validation is enabled. An invalid new
            ' product locks both the category and the subcategory navigators.
            If _enableValidate AndAlso Not _presenter Is Nothing AndAlso Not Me.NavigatorControl.BindingSource Is Nothing _
                AndAlso Not Me.CurrentBoundItem Is Nothing AndAlso Me.CurrentBoundItem.isNew Then

                Me.FormatView(FormatType.Adding)

                DoNotCheck = True
                isValid = _presenter.ValidateSubctg(CurrentBoundItem, CType(bsProduct.List, ClientList(Of cProduct)))
                Me.NavigatorControl.EnableNavigation = isValid
                Me.bngPrimary.EnableNavigation = isValid

            End If


            ' if the user has pressed <tab key> the TextChange event will toggle the EnableNavigation to
            ' false.  We must reset the EnableNavigation flag here if we have passed validation
            If DoNotCheck Then
                If isValid Then
                    Me.FormatView(FormatType.ValidatedTrue)
                Else
                    Me.FormatView(FormatType.ValidatedFalse)
                End If
            Else

                ' For an existing product, the view is reformatted only when the cursor left the
                ' recorded spot. For example, a record at (2, 0) with the product now at position
                ' 1 triggers a Navigating format.
                If (_presenter.RecPosCategory <> Me.bsFoodCategory.Position) Or (_presenter.RecPosSubcategory <> Me.bsProduct.Position) Then
                    Me.FormatView(FormatType.Navigating)
                End If
            End If

            'Update recent position
            _presenter.RecPosCategory = Me.bsFoodCategory.Position
            _presenter.RecPosSubcategory = Me.bsProduct.Position

        End If

    End Sub

    ''' <summary>
    ''' Action to take bsFoodCategory_CurrentChanged event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OnCategoryChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bsFoodCategory.CurrentChanged

        ' A category that has products is left to OnCurrentChanged; an empty or missing one is
        ' formatted here, so Edit gets disabled.
        If Not _changingEnabling Then
            Me.NavigatorControl.ResetCurrent()  'forces navigation and current in synch (Current is necessary for Control refreshing)
            If Me.CurrentBoundCategory Is Nothing OrElse Me.CurrentBoundCategory.cProductList.Count <= 0 Then
                Me.FormatView(FormatType.Navigating)
            End If
        End If

    End Sub

    Private Sub OnAddingNewProduct(ByVal sender As Object, ByVal e As System.ComponentModel.AddingNewEventArgs) Handles bsProduct.AddingNew
        ' The new row is the object the presenter creates, not one built by the binding source's
        ' default constructor.
        e.NewObject = _presenter.CreateFoodSubcategory()

        txtSubcategoryNumber.Focus()
    End Sub

    ''' <summary>
    ''' Revalidates only when an item is added or changed at the recorded position, so changes
    ''' elsewhere in the list do not toggle navigation.
    ''' </summary>
    Private Sub OnListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles bsProduct.ListChanged
        If Not _presenter Is Nothing Then
            If _enableValidate Then

                If e.ListChangedType = System.ComponentModel.ListChangedType.ItemAdded Or e.ListChangedType = System.ComponentModel.ListChangedType.ItemChanged Then

                    'Check if cursor is on same Category and Subcategory
                    If _presenter.RecPosCategory = bsFoodCategory.Position And _presenter.RecPosSubcategory = bsProduct.Position Then
                        'Update ValidateRecord
                        Dim isValid As Boolean = _presenter.ValidateSubctg(CurrentBoundItem, CType(bsProduct.List, ClientList(Of cProduct)))
                        Me.NavigatorControl.EnableNavigation = isValid
                        Me.bngPrimary.EnableNavigation = isValid

                        ' The format calls apply only to existing products; new ones are formatted
                        ' in OnCurrentChanged.
                        If Not CurrentBoundItem Is Nothing AndAlso Not CurrentBoundItem.isNew Then
                            If isValid Then
                                Me.FormatView(FormatType.ValidatedTrue)
                            Else
                                Me.FormatView(FormatType.ValidatedFalse)
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Pads the number to three digits, so "7" becomes "007" and "42" becomes "042"; three or more
    ''' characters stay as typed.
    ''' </summary>
    Private Sub SubcategoryNumber_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubcategoryNumber.LostFocus
        With txtSubcategoryNumber
            Select Case .Text.Length
                Case 0
                    .Text = String.Empty
                Case 1
                    .Text = "00" + .Text
                Case 2
                    .Text = "0" + .Text
            End Select
        End With
    End Sub

    Private Sub llblManufacturer_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblManufacturer.LinkClicked
        If _enableValidate Then
            ' A missing or empty manufacturer ID opens the manufacturer view with Guid.Empty;
            ' otherwise that manufacturer's ID is passed.
            If Not Me.CurrentBoundItem.Man_ID.HasValue OrElse Me.CurrentBoundItem.Man_ID = Guid.Empty Then
                _presenter.GoToManufacturer(Guid.Empty)
            Else
                _presenter.GoToManufacturer(Me.CurrentBoundItem.Man_ID.Value)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps SubcategoryAssigned in step with whether the box has text; clearing the box also
    ''' writes 0 to SubCategoryNr.
    ''' </summary>
    Private Sub OnTextBoxValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSubcategoryNumber.TextChanged

        If _enableValidate Then
            If _presenter IsNot Nothing Then
                If Me.CurrentBoundItem IsNot Nothing Then
                    If Me.txtSubcategoryNumber.Text.Equals(String.Empty) Then
                        Me.CurrentBoundItem.SubCategoryNr = 0
                        Me.CurrentBoundItem.SubcategoryAssigned = False
                    Else
                        Me.CurrentBoundItem.SubcategoryAssigned = True
                    End If

                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Same pattern for minimum issuance: empty text writes 0 and clears MinimumIssuanceAssigned.
    ''' </summary>
    Private Sub OnTextMinimumIssuanceChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMinimumIssuance.TextChanged
        If _enableValidate Then
            If _presenter IsNot Nothing Then
                If Me.CurrentBoundItem IsNot Nothing Then
                    If Me.txtMinimumIssuance.Text.Equals(String.Empty) Then
                        Me.CurrentBoundItem.MinimumIssuanceNr = 0
                        Me.CurrentBoundItem.MinimumIssuanceAssigned = False
                    Else
                        Me.CurrentBoundItem.MinimumIssuanceAssigned = True
                    End If

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Initial formatting of view when the smartpart is displayed
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FormatInitialView()

        'Turn off the BN delete button
        Me.baseNavigatorUserControl.NavigatorDeleteIsUsed = False

        'Expand the combo box and label for the Secondary & Primary BindingNavigators
        Dim size1 As New Size(340, 25)
        ' Both navigators get the same combo size (340 by 22... 25) and label size (140 by 22), so
        ' their layouts match.
        Dim size2 As New Size(140, 22)
        Me.bngPrimary.cboNavigator.Size = size1
        Me.baseNavigatorUserControl.cboNavigator.Size = size1
        Me.bngPrimary.lblNavigatorLeft.Size = size2
        Me.baseNavigatorUserControl.lblNavigatorLeft.Size = size2

        'Additional formatting is required when the state is an EBT state
        If _stateFoodDeliveryType = "EBT" Then
            'Address manufacturer and AutoSplit
            Me.llblManufacturer.Enabled = False
            ' In "EBT" states the manufacturer and auto split controls are disabled and hidden;
            ' MakeReadOnly never touches them there.
            Me.llblManufacturer.Visible = False
            Me.cboManufacturer.Enabled = False
            Me.cboManufacturer.Visible = False
            Me.chkAutoSplit.Enabled = False
            Me.chkAutoSplit.Visible = False

            'Move Infant Food up into the space of the hidden controls
            Dim Y_Adjust As Integer = 60
            Dim locInfantFood As System.Drawing.Point = Me.chkInfantFood.Location
            ' The new point keeps X and moves up by Y_Adjust, e.g. (144, 425) becomes (144, 365), the
            ' space left by the hidden manufacturer and auto split controls.
            Dim x As Integer = locInfantFood.X
            Dim y As Integer = locInfantFood.Y
            Me.chkInfantFood.Location = New Drawing.Point(x, y - Y_Adjust)

        End If
    End Sub

    ''' <summary>
    ''' Only the Navigating and Editing modes change any controls.
    ''' </summary>
    Private Sub FormatView(ByVal thisFormatType As FormatType)

        Select Case thisFormatType
            Case FormatType.Navigating
                ' Resynchronizes the navigator and reruns the base combo-selection handling,
                ' unless a move has already done this.
                If Not _moveEvent Then
                    Me.NavigatorControl.ResetCurrent()    'forces navigation and current in synch (Current is necessary for Control refreshing)
                    MyBase.OnCboNavigatorSelectedIndexChanged()
                End If

                SetFocus()

                'Refresh Navigation buttons
                If Not Me.CurrentBoundCategory Is Nothing AndAlso Me.CurrentBoundCategory.Deactivate Then

                    ' For a deactivated category, Add, AllowNew and Edit are turned off under
                    ' _changingEnabling, so the handlers skip any events these changes raise.
                    _changingEnabling = True
                    'Disable Add and Edit buttons
                    Me.baseNavigatorUserControl.NavigatorAddIsEnabled = False
                    bsProduct.AllowNew = False
                    Me.baseNavigatorUserControl.NavigatorEditIsEnabled = False

                    _changingEnabling = False

                Else
                    Me.NavigatorControl.EnableNavigation = True
                    ' Edit by right, turned on again where a category without subcategory had turned it off.
                    Me.baseNavigatorUserControl.NavigatorEditIsEnabled = _canEdit
                    'Special to disable the Edit button if there are no records
                    If Me.CurrentBoundCategory Is Nothing OrElse Me.CurrentBoundCategory.cProductList.Count <= 0 Then
                        ' A category with no products cannot be edited, even with edit rights.
                        _changingEnabling = True
                        'Disable Edit buttons
                        Me.baseNavigatorUserControl.NavigatorEditIsEnabled = False

                        _changingEnabling = False
                    End If
                End If

                'Clear Error Messages
                _presenter.ClearErrorMessages()
                ' Clears the move flag, so only one Navigating pass after a move skips the
                ' resynchronization.
                _moveEvent = False

            Case FormatType.Adding

            Case FormatType.ValidatedTrue
                'Implement in Current Changed

            Case FormatType.ValidatedFalse
                'Implement in Current Changed

            Case FormatType.Editing
                ' Needs a current category and product. For a cash value voucher category, the
                ' formula, infant, auto split and manufacturer values are cleared in both the
                ' control and the bound item; index 0 is taken as the empty entry.
                If Me.CurrentBoundCategory.CashValueVoucherIn.HasValue AndAlso Me.CurrentBoundCategory.CashValueVoucherIn.Value Then
                    'Set Formula Reporting Type to Empty
                    CType(Me.cboFormulaReportingType, ComboBox).SelectedIndex = 0
                    Me.CurrentBoundItem.FormulaTypeCd = String.Empty

                    Me.chkInfantFood.Checked = False
                    Me.CurrentBoundItem.InfantFoodIn = False

                    If _stateFoodDeliveryType <> "EBT" Then
                        Me.chkAutoSplit.Checked = False
                        Me.CurrentBoundItem.AutoSplitAcrossFIIn = False

                        'Set ManufacturerID to Empty
                        CType(Me.cboManufacturer, ComboBox).SelectedIndex = 0
                        Me.CurrentBoundItem.Man_ID = Nothing

                    End If
                End If

        End Select
    End Sub

#End Region


End Class
End Namespace
