' Edits food subcategories (cProduct items) and their containers (cProdContainer) grouped under
' food categories, one subcategory and container at a time. Three binding sources are chained:
' categories feed the current category's products, which feed the current product's containers, so
' moving the upper navigator repoints everything below it. A presenter injected through the
' Presenter property supplies the data, code lists, validation, confirmation and access rights;
' handlers return early while it is still Nothing. Whenever ValidateSubctgContainer fails for the
' current item, navigation is turned off so the user cannot leave it. The _changingEnabling,
' _moveEvent and _binding flags stop handlers from reacting to changes the form itself makes.
Imports TALMEBEX.FoodManagement.Food.Interface
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Layout
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports Microsoft.Practices.ObjectBuilder
Imports TALMEBEX.Infrastructure.Control

Namespace TALMEBEX.FoodManagement.Food
<SmartPart()> Public Class FoodSubcategoryContainerView
    Inherits BaseClass_HeaderNavigator_Form
    Implements IFoodSubcategoryView

#Region " Enumerations "
    ''' <summary>
    ''' Chooses a branch in FormatView; only Navigating and Editing have cases there, so Adding,
    ''' ValidatedTrue and ValidatedFalse pass through it without changing anything.
    ''' </summary>
    Private Enum FormatType
        Navigating = 1
        Editing = 2
        Adding = 3
        ValidatedTrue = 4
        ValidatedFalse = 5
    End Enum
#End Region

#Region " Member Variables "
    Private _presenter As FoodSubcategoryViewPresenter = Nothing
    ''' <summary>
    ''' Copied from the presenter once in OnLoad, then compared with "EBT" to show the infant-food
    ''' checkbox and to decide which fields Editing formatting clears.
    ''' </summary>
    Private _stateFoodDeliveryType As String
    ''' <summary>
    ''' True only while FormatView changes navigator add and edit buttons, so the CurrentChanged
    ''' handlers of the container and category sources skip their work during those changes.
    ''' </summary>
    Private _changingEnabling As Boolean = False
    ''' <summary>
    ''' Set after move and add clicks so that the next Navigating format does not reset the
    ''' navigator combo again; FormatView clears it after one use.
    ''' </summary>
    Private _moveEvent As Boolean = False
    ''' <summary>
    ''' True only while the parameterless BindData rebuilds bindings, so txtSubcategory_TextChanged
    ''' does not copy text into the container during that time.
    ''' </summary>
    Private _binding As Boolean = False
#End Region

#Region " Constructors "

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Each source is registered with the name of the list property it draws from; cProductList
        ' is also the category property that OnCategoryChanged counts.
        KeepDataMember(Me.bsFoodCategory, "cFoodCategoryList")
        KeepDataMember(Me.bsProduct, "cProductList")
        KeepDataMember(Me.bsProductContainer, "cProdContainerList")

        ' For custom MDI
        Me.TopLevel = False

    End Sub

#End Region

#Region " Presenter "

    ''' <summary>
    ''' presenter for this view
    ''' </summary>
    ''' <value>presenter to be set</value>
    ''' <remarks>
    ''' we wanted to use constructor injection, but this isn't possible
    ''' because smartparts must have either a no arg constructor or an
    ''' arg-less constructor (i.e. no dependencies and only 1 constructor)
    ''' because of this, the presenter and this view are wired to each other in the Presenter's
    ''' OnViewReady method
    ''' </remarks>
    <CreateNew()> Public WriteOnly Property Presenter() As FoodSubcategoryViewPresenter
        Set(ByVal Value As FoodSubcategoryViewPresenter)
            ' This setter is where the presenter arrives, so anything raised before it, such as
            ' designer-time binding events, sees _presenter as Nothing.
            _presenter = Value

            '''Wire the View to the Presenter
            _presenter.View = Me

        End Set
    End Property

#End Region

#Region " Private Properties "

    Friend ReadOnly Property CurrentBoundCategory() As cFoodCategory Implements IFoodSubcategoryView.CurrentBoundCategory
        Get
            ' Returns Nothing when the category list is empty or has no current item.
            Return CType(Me.bsFoodCategory.Current, cFoodCategory)
        End Get
    End Property

    Friend ReadOnly Property CurrentBoundItem() As cProduct Implements IFoodSubcategoryView.CurrentBoundItem
        Get
            Dim thisProduct As cProduct = Nothing

            ' bsProduct is checked because PrepareToClose sets the field to Nothing while events
            ' may still read this property.
            If (Not Me.bsProduct Is Nothing) Then

                '''Give me the current item in the binding source
                '''and cast it to type cProduct.
                thisProduct = CType(Me.bsProduct.Current, cProduct)
            End If

            Return thisProduct
        End Get
    End Property

    Friend ReadOnly Property CurrentBoundContainer() As cProdContainer
        Get
            Dim thisContainer As cProdContainer = Nothing

            If (Not Me.bsProductContainer Is Nothing) Then
                ' As with the product source, the field can be Nothing after PrepareToClose; an
                ' empty container list also gives Nothing.
                thisContainer = CType(Me.bsProductContainer.Current, cProdContainer)
            End If

            Return thisContainer
        End Get
    End Property

#End Region

#Region " Protected Methods "

    ''' <summary>
    ''' Returns the user's answer, not whether anything was removed: only an unsaved (isNew)
    ''' subcategory is taken out of the list, while a saved one stays but still has its error
    ''' messages cleared.
    ''' </summary>
    Protected Overrides Function DeleteItem() As Boolean
        Dim confirmed As Boolean = _presenter.ConfirmDeletion("Subcategory")

        If confirmed Then

            '''Set Focus in textbox to invoke validation
            SetFocus()

            '''Only delete new items
            If (Not Me.CurrentBoundItem Is Nothing) Then
                If Me.CurrentBoundItem.isNew Then
                    '''Remove from the List
                    Me.bsProduct.RemoveCurrent()

                    '''Set navigation enabled=true
                    Me.bngPrimary.EnableNavigation = True

                End If
                '''delete the error messages
                _presenter.ClearErrorMessages()
            End If
        End If

        Return confirmed

    End Function

    ''' <summary>
    ''' The forms onload method
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)

        ' Order matters here: the delivery type is read and the form locked before OnViewReady,
        ' the EBT-specific input rules follow, and FormatInitialView runs only after the base
        ' OnLoad.
        _stateFoodDeliveryType = _presenter.StateFoodDeliveryType

        '''Disable the form
        MakeReadOnly(True)

        ''Notify the presenter that the view is ready
        _presenter.OnViewReady()

        ' Exact, case-sensitive text match; for "Online" or "Smart Card" both name boxes accept
        ' hyphens, quotes and apostrophes, and any other value keeps the designer's setting.
        If _presenter.EBTDeliveryType = "Online" OrElse _presenter.EBTDeliveryType = "Smart Card" Then
            Me.extBase.SetValueType(txtSubcategory, AcceptedType.HyphenQuoteApostropheCompleteString)
            Me.extBase.SetValueType(txtReceiptName, AcceptedType.HyphenQuoteApostropheCompleteString)
        End If

        ' Shown only when the state delivery type is exactly "EBT".
        chkAllowWithInfantFoods.Visible = _stateFoodDeliveryType = "EBT"

        MyBase.OnLoad(e)

        FormatInitialView()

    End Sub

    Protected Overrides Sub OnMoveNextItemClick()

        MyBase.OnMoveNextItemClick()
        ' Set after the base move, so it affects the next Navigating format rather than any raised
        ' inside the base call.
        _moveEvent = True

    End Sub

    Protected Overrides Sub OnMovePreviousItemClick()

        MyBase.OnMovePreviousItemClick()
        _moveEvent = True

    End Sub

    Protected Overrides Sub OnAddNewItemClick()

        '''Set Focus in the textbox
        '''This ensures that validation gets kicked off when this view
        '''gets hidden
        SetFocus()

        MyBase.OnAddNewItemClick()
        ' Same timing as the move handlers: the flag is set after the base add has run.
        _moveEvent = True

    End Sub

    Protected Overrides Sub OnEditItemClick()

        '''Set Focus in the textbox
        '''This ensures that validation gets kicked off when this view
        '''gets hidden
        SetFocus()

        ' The base edit runs first, then Editing formatting clears the formula and voucher fields
        ' for a cash value voucher category before the item is validated.
        MyBase.OnEditItemClick()

        Call Me.FormatView(FormatType.Editing)

        '''Deactivate not enabled
        If (Not Me.CurrentBoundItem.Deactivate) Then
            ' The presenter gets the product, its current container and the whole product list of
            ' the category, and returns whether navigation may stay on.
            Dim wasValidated As Boolean = _presenter.ValidateSubctgContainer(CurrentBoundItem, CurrentBoundContainer, Me.bsProduct.List)

            '''Set navigation enabled=true
            '''Disable the top level navigator when validation fails in the
            '''current view
            Me.NavigatorControl.EnableNavigation = wasValidated

            If wasValidated Then
                Me.FormatView(FormatType.ValidatedTrue)
            Else
                Me.FormatView(FormatType.ValidatedFalse)
            End If

            ' Focus returns to the number box after validation, leaving the txtFocus detour used
            ' to start validation.
            Me.txtSubcategoryNumber.Focus()
        Else
            ' A deactivated item is never validated here, so it can never hold navigation locked.
            Me.NavigatorControl.EnableNavigation = True
        End If

    End Sub

    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)

        MyBase.OnShown(e)

    End Sub

    Protected Overrides Sub SetSecurity()

        ' Rights come from the presenter by view name; when it returns Nothing, add, edit and
        ' delete are all refused.
        Dim thisUnitAccess As IUnitAccess = _presenter.SetSecurity(MyBase.ViewName)

        If Not thisUnitAccess Is Nothing Then
            _canAdd = thisUnitAccess.CanAdd
            _canEdit = thisUnitAccess.CanEdit
            _canDelete = thisUnitAccess.CanDelete

        Else
            _canAdd = False
            _canEdit = False
            _canDelete = False

        End If

        ' Delete is narrowed to unsaved data: a saved product with a saved container gives False
        ' even when the unit grants delete, while a new product or new container keeps the granted
        ' right.
        _canDelete = (((Not Me.CurrentBoundItem Is Nothing AndAlso Me.CurrentBoundItem.isNew) OrElse _
                      (Not Me.CurrentBoundContainer Is Nothing AndAlso Me.CurrentBoundContainer.isNew)) AndAlso _canDelete)

        ' The base call runs after all three flags are set, so it sees the narrowed delete right.
        MyBase.SetSecurity()

    End Sub

#End Region

#Region " Private/Public Methods "

    Public Sub BindData() Implements IFoodSubcategoryView.BindData
        _binding = True

        ' The order builds the chain top down: the category source gets the presenter's data, then
        ' each child source takes its parent source as DataSource; no DataMember is assigned here.
        Me.bsFoodCategory.DataSource = _presenter.Data
        Me.bsProduct.DataSource = Me.bsFoodCategory
        Me.bsProductContainer.DataSource = Me.bsProduct

        ' The upper navigator lists categories by number and name keyed by FoodCategoryID; the
        ' lower one lists subcategory numbers keyed by ID.
        Me.bngPrimary.DisplayMember = "CategoryDisplayNumberAndName"
        Me.bngPrimary.ValueMember = "FoodCategoryID"
        Me.NavigatorControl.DisplayMember = "SubcategoryDisplayNumber"
        Me.NavigatorControl.ValueMember = "ID"

        '''cboFormulaReportingType
        Me.cboFormulaReportingType.DataBindings.Clear()
        ' Each code combo shows LongDc and stores AssignedCd, with the presenter's full list and
        ' its active subset supplied separately.
        Me.cboFormulaReportingType.ValueMember = "AssignedCd"
        Me.cboFormulaReportingType.DisplayMember = "LongDc"
        Me.cboFormulaReportingType.MyList = _presenter.FormulaTypeCodes
        Me.cboFormulaReportingType.MyActiveList = _presenter.ActiveFormulaTypeCodes
        Me.cboFormulaReportingType.DataBindings.Add(New WicBinding("SelectedValue", Me.bsProduct, "FormulaTypeCd", True))

        '''cboRulesUOM
        Me.cboRulesUOM.DataBindings.Clear()
        Me.cboRulesUOM.ValueMember = "AssignedCd"
        Me.cboRulesUOM.DisplayMember = "LongDc"
        Me.cboRulesUOM.MyList = _presenter.UOMCodes
        Me.cboRulesUOM.MyActiveList = _presenter.ActiveUOMCodes
        Me.cboRulesUOM.DataBindings.Add(New WicBinding("SelectedValue", Me.bsProduct, "UOMCd", True))

        '''cboUnitOfMeasure
        Me.cboUnitOfMeasure.DataBindings.Clear()
        Me.cboUnitOfMeasure.ValueMember = "AssignedCd"
        Me.cboUnitOfMeasure.DisplayMember = "LongDc"
        Me.cboUnitOfMeasure.MyList = _presenter.ContainerSizeCodes
        Me.cboUnitOfMeasure.MyActiveList = _presenter.ActiveContainerSizeCodes
        ' Unlike the other combos, the unit of measure binds to the container source, not to the
        ' product.
        Me.cboUnitOfMeasure.DataBindings.Add(New WicBinding("SelectedValue", Me.bsProductContainer, "ContainerSizeCd", True))

        '''cboIssuanceLevel
        Me.cboIssuanceLevel.DataBindings.Clear()
        Me.cboIssuanceLevel.ValueMember = "AssignedCd"
        Me.cboIssuanceLevel.DisplayMember = "LongDc"
        Me.cboIssuanceLevel.MyList = _presenter.IssuanceLevelCodes
        Me.cboIssuanceLevel.MyActiveList = _presenter.ActiveIssuanceLevelCodes
        Me.cboIssuanceLevel.DataBindings.Add(New WicBinding("SelectedValue", Me.bsProduct, "DecimalBasedIssuanceCd", True))

        _binding = False
    End Sub

    ''' <summary>
    ''' Restores a saved place: category first, then subcategory, then the first container, because
    ''' each child list exists only after its parent position is set. For example, (2, 0) selects
    ''' the third category, its first subcategory and that subcategory's first container.
    ''' </summary>
    Public Sub BindData(ByVal posCtg As Integer, ByVal posSubCtg As Integer) Implements IFoodSubcategoryView.BindData

        BindData()
        Me.NavigatorControl.ResetCurrent()
        Me.NavigatorControl.EnableNavigation = True
        Me.bsFoodCategory.Position = posCtg
        Me.bsProduct.Position = posSubCtg
        Me.bsProductContainer.Position = 0
        ' The navigator combo is refreshed before the Navigating format so it shows the restored
        ' subcategory.
        Me.OnCboNavigatorSelectedIndexChanged()
        Me.FormatView(FormatType.Navigating)
    End Sub

    ''' <summary>
    ''' Searches the rebound product list linearly for the given ID; if none matches, the product
    ''' position stays wherever rebinding left it.
    ''' </summary>
    Public Sub BindData(ByVal lastSubCtg As Guid) Implements IFoodSubcategoryView.BindData

        BindData()
        Me.NavigatorControl.ResetCurrent()
        Me.NavigatorControl.EnableNavigation = True
        For itemPos As Integer = 0 To Me.bsProduct.Count - 1
            If CType(Me.bsProduct.Item(itemPos), cProduct).ID = lastSubCtg Then
                Me.bsProduct.Position = itemPos
                Exit For
            End If
        Next
        Me.bsProductContainer.Position = 0
        Me.FormatView(FormatType.Navigating)
    End Sub

    ''' <summary>
    ''' Child sources are dropped before their parents; turning off list-change events first stops
    ''' OnListChanged and validation from running against a form that is closing. After this,
    ''' CurrentBoundItem and CurrentBoundContainer return Nothing.
    ''' </summary>
    Private Sub IFoodSubcategoryView_PrepareToClose() Implements IFoodSubcategoryView.PrepareToClose
        ' The containers' source too, as the other views drop theirs (Mono's BindingSource.Dispose leaves it hooked).
        If Not Me.bsProductContainer Is Nothing Then
            Me.bsProductContainer.RaiseListChangedEvents = False
            Me.bsProductContainer = Nothing
        End If
        If Not Me.bsProduct Is Nothing Then
            Me.bsProduct.RaiseListChangedEvents = False
            Me.bsProduct = Nothing
        End If
        If Not Me.bsFoodCategory Is Nothing Then
            Me.bsFoodCategory.RaiseListChangedEvents = False
            Me.bsFoodCategory = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Moving focus to txtFocus makes the field the user was in lose focus, so its validation and
    ''' LostFocus formatting run.
    ''' </summary>
    Public Sub SetFocus() Implements IFoodSubcategoryView.SetFocus
        Me.txtFocus.Focus()
    End Sub

#End Region

#Region " MakeReadOnly "

    ''' <summary>
    ''' True locks the form: each field's ReadOnly follows the value, TabStop is its opposite, the
    ''' required marker shows only while editable, and locking clears the text boxes' undo history
    ''' so edits cannot be undone after leaving edit mode.
    ''' </summary>
    Protected Overrides Sub MakeReadOnly(ByVal value As Boolean) Implements IFoodSubcategoryView.MakeReadOnly
        '''txtSubcategory
        Me.txtSubcategory.ReadOnly = value
        Me.txtSubcategory.TabStop = Not value
        Me.extBase.SetRequired(Me.lblSubcategory, Not value)
        If value Then Me.txtSubcategory.ClearUndo()

        '''txtSubcategoryNumber
        Me.txtSubcategoryNumber.ReadOnly = value
        Me.txtSubcategoryNumber.TabStop = Not value
        Me.extBase.SetRequired(Me.lblSubcategoryNumber, Not value)
        If value Then Me.txtSubcategoryNumber.ClearUndo()

        '''txtReceiptName
        Me.txtReceiptName.ReadOnly = value
        Me.txtReceiptName.TabStop = Not value
        Me.extBase.SetRequired(Me.lblReceiptName, Not value)
        If value Then Me.txtReceiptName.ClearUndo()

        '''dtmEffectiveDate
        Me.dtmEffectiveDate.ReadOnly = value
        Me.dtmEffectiveDate.TabStop = Not value
        Me.extBase.SetRequired(Me.lblEffectiveDate, Not value)

        '''dtmEndDate
        Me.dtmEndDate.ReadOnly = value
        Me.dtmEndDate.TabStop = Not value
        Me.extBase.SetRequired(Me.lblEndDate, Not value)

        '''txtMinimumIssuance
        Me.txtMinimumIssuance.ReadOnly = value
        Me.txtMinimumIssuance.TabStop = Not value
        Me.extBase.SetRequired(Me.lblMinimumIssuance, Not value)
        If value Then Me.txtMinimumIssuance.ClearUndo()

        '''txtMultiplierIssuance
        Me.txtMultiplierIssuance.ReadOnly = value
        Me.txtMultiplierIssuance.TabStop = Not value
        ' The multiplier, bundled preference, fluid ounces and both override boxes never get a
        ' required marker.
        If value Then Me.txtMultiplierIssuance.ClearUndo()

        '''txtBundledPreferenceNr
        Me.txtBundledPreferenceNr.ReadOnly = value
        Me.txtBundledPreferenceNr.TabStop = Not value
        If value Then Me.txtBundledPreferenceNr.ClearUndo()

        '''cboRulesUOM
        Me.cboRulesUOM.ReadOnly = value
        ' Combos get no TabStop change here, only ReadOnly and the required marker.
        Me.extBase.SetRequired(Me.lblRulesUOM, Not value)

        '''cboFormulaReportingType
        If Not Me.CurrentBoundCategory Is Nothing AndAlso _
            Not Me.CurrentBoundCategory.CashValueVoucherIn Is Nothing AndAlso _
            Me.CurrentBoundCategory.CashValueVoucherIn Then

            '''Set private properties 
            Me.cboFormulaReportingType.ReadOnly = True
            Me.chkInfantFood.Enabled = False

            '''Set the readonly and tabstop properties
            Me.extBase.SetRequired(Me.lblFormulaReportingType, False)

        Else
            Me.cboFormulaReportingType.ReadOnly = value
            Me.chkInfantFood.Enabled = Not value

            If Not Me.CurrentBoundCategory Is Nothing AndAlso _
               Me.CurrentBoundCategory.FormulaIn Then

                Me.extBase.SetRequired(Me.lblFormulaReportingType, Not value)

            Else
                Me.extBase.SetRequired(Me.lblFormulaReportingType, False)
            End If

        End If

        '''cboUnitOfMeasure
        Me.cboUnitOfMeasure.ReadOnly = value
        Me.extBase.SetRequired(Me.lblIssuanceUOM, Not value)

        '''cboIssuanceLevel
        Me.cboIssuanceLevel.ReadOnly = value
        Me.extBase.SetRequired(Me.lblIssuanceLevel, Not value)

        '''txtUnitsPerContainer
        Me.txtUnitsPerContainer.ReadOnly = value
        Me.txtUnitsPerContainer.TabStop = Not value
        Me.extBase.SetRequired(Me.lblUnitsPerContainer, Not value)
        If value Then Me.txtUnitsPerContainer.ClearUndo()

        '''txtFluidOunces
        Me.txtFluidOunces.ReadOnly = value
        Me.txtFluidOunces.TabStop = Not value
        If value Then Me.txtFluidOunces.ClearUndo()

        '''chkDirectShipCandidate
        If _presenter.DirectShipFoodItems IsNot Nothing AndAlso _
           _presenter.DirectShipFoodItems.Trim.ToLower = "yes" Then
            If Me.CurrentBoundCategory IsNot Nothing AndAlso _
                    Me.CurrentBoundCategory.CashValueVoucherIn IsNot Nothing AndAlso _
                    Me.CurrentBoundCategory.CashValueVoucherIn Then

                '''Set private properties
                Me.chkDirectShipCandidate.Enabled = False

                ' Unlocking a voucher category's container also clears its direct-ship flag, both
                ' on the checkbox and on the bound container.
                If Not value AndAlso Me.CurrentBoundContainer IsNot Nothing Then
                    Me.chkDirectShipCandidate.Checked = False
                    Me.CurrentBoundContainer.DirectShipCandidateIn = False
                End If
            Else
                Me.chkDirectShipCandidate.Enabled = Not value
            End If
        End If

        '''txtMaximumOverride
        Me.txtMaximumOverride.ReadOnly = value
        Me.txtMaximumOverride.TabStop = Not value
        If value Then Me.txtMaximumOverride.ClearUndo()

        '''txtMinimumOverride
        Me.txtMinimumOverride.ReadOnly = value
        Me.txtMinimumOverride.TabStop = Not value
        If value Then Me.txtMinimumOverride.ClearUndo()

        '''chkAllowCombineAverage
        If Not Me.CurrentBoundItem Is Nothing Then
            ' Combine-average can be edited only for an empty or "WHOL" issuance code; a
            ' fractional code such as "HALF" keeps it disabled even in edit mode, matching
            ' cboIssuanceLevel_SelectionChangeCommitted.
            Select Case True

                Case String.IsNullOrEmpty(CurrentBoundItem.DecimalBasedIssuanceCd)
                    Me.chkAllowCombineAverage.Enabled = Not value

                Case CurrentBoundItem.DecimalBasedIssuanceCd = "WHOL"
                    Me.chkAllowCombineAverage.Enabled = Not value

                Case Else
                    Me.chkAllowCombineAverage.Enabled = False

            End Select
        Else
            Me.chkAllowCombineAverage.Enabled = Not value
        End If

        ' Enabled follows the value even when the checkbox is hidden for non-EBT states.
        Me.chkAllowWithInfantFoods.Enabled = Not value

        '''chkProrateToZero
        Me.chkProrateToZero.Enabled = Not value

        '''txtProrate2Pct
        Me.txtProrate2Pct.ReadOnly = value
        Me.txtProrate2Pct.TabStop = Not value
        Me.extBase.SetRequired(Me.lblProrate2Pct, Not value)
        If value Then Me.txtProrate2Pct.ClearUndo()

        '''txtProrate1Pct
        Me.txtProrate1Pct.ReadOnly = value
        Me.txtProrate1Pct.TabStop = Not value
        Me.extBase.SetRequired(Me.lblProrate1Pct, Not value)
        If value Then Me.txtProrate1Pct.ClearUndo()

    End Sub

#End Region

#Region " Event Handlers "

    ''' <summary>
    ''' Runs whenever the current container changes. The validation branch is taken only for a new
    ''' product with a new container whose FC_ID matches the category on screen, for example a
    ''' freshly added subcategory before it is saved.
    ''' </summary>
    Protected Overridable Sub OnCurrentChanged(ByVal sender As Object, ByVal e As EventArgs) Handles bsProductContainer.CurrentChanged

        If Not _changingEnabling Then
            Dim wasValidated As Boolean = False
            Dim hasEmptyFields As Boolean = False

            If _enableValidate AndAlso Not _presenter Is Nothing AndAlso Not Me.NavigatorControl.BindingSource Is Nothing AndAlso _
               Not Me.CurrentBoundItem Is Nothing AndAlso Me.CurrentBoundItem.isNew AndAlso _
               (Not Me.CurrentBoundContainer Is Nothing AndAlso Me.CurrentBoundContainer.isNew) AndAlso Not _
               (Me.CurrentBoundItem.FC_ID <> Me.CurrentBoundCategory.ID) Then

                ' Marks that the validation branch ran, so the Validated formats are chosen below
                ' instead of a Navigating format.
                hasEmptyFields = True

                FormatView(FormatType.Adding)

                '''Check if minimum requirements are met to enable the navigators
                wasValidated = _presenter.ValidateSubctgContainer(CurrentBoundItem, CurrentBoundContainer, Me.bsProduct.List)

                '''Set navigation enabled=true
                Me.NavigatorControl.EnableNavigation = wasValidated
                ' Both navigators follow the result, so a new item that fails validation cannot be
                ' left through either one.
                Me.bngPrimary.EnableNavigation = wasValidated

            End If

            If hasEmptyFields Then
                If wasValidated Then
                    FormatView(FormatType.ValidatedTrue)
                Else
                    FormatView(FormatType.ValidatedFalse)
                End If
            Else
                ' Outside the new-item case, Navigating formatting runs only when the position
                ' differs from the one last recorded; recorded (1, 3) against current (1, 4)
                ' formats, while (1, 3) again does nothing.
                If Not _presenter.RecPosCategory = Me.bsFoodCategory.Position Or _
                   Not _presenter.RecPosSubcategory = Me.bsProduct.Position Then

                    Call Me.FormatView(FormatType.Navigating)

                End If
            End If

            ' Positions are recorded on every pass, so OnListChanged can tell edits to the same
            ' item from navigation.
            _presenter.RecPosCategory = Me.bsFoodCategory.Position
            _presenter.RecPosSubcategory = Me.bsProduct.Position

        End If

    End Sub

    Private Sub OnCategoryChanged(ByVal sender As Object, ByVal e As EventArgs) Handles bsFoodCategory.CurrentChanged

        If Not _changingEnabling Then
            ' A new category brings a new product list, so the lower navigator is reset first.
            Me.NavigatorControl.ResetCurrent()

            ' Only a missing or empty category is formatted here; a category with products leaves
            ' formatting to the position and container handlers.
            If Me.CurrentBoundCategory Is Nothing OrElse Me.CurrentBoundCategory.cProductList.Count <= 0 Then
                FormatView(FormatType.Navigating)

            End If
        End If

    End Sub

    Private Sub bsFoodCategory_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bsFoodCategory.PositionChanged
        ' Mono raises PositionChanged when InitializeComponent ends the binding source's initialisation,
        ' before the presenter is injected, and at position -1 while a new list is set: there is no
        ' current item to format the view for yet.
        If _presenter Is Nothing OrElse Me.bsFoodCategory.Position < 0 Then Return
        ' Each real category move reformats the view for the newly selected category.
        Me.FormatView(FormatType.Navigating)
    End Sub

    Private Sub OnAddingNewProduct(ByVal sender As Object, ByVal e As System.ComponentModel.AddingNewEventArgs) Handles bsProduct.AddingNew

        ' The presenter builds the new subcategory; it then gets one container from the presenter,
        ' so the container source has an item to bind once the product is added.
        e.NewObject = _presenter.CreateFoodSubcategory()

        If Not e.NewObject Is Nothing Then
            Dim newProduct As cProduct = CType(e.NewObject, cProduct)

            If Not newProduct Is Nothing Then
                Dim newProdContainer As cProdContainer = _presenter.CreateProductContainer(newProduct)

                If Not newProdContainer Is Nothing Then
                    newProduct.cProdContainerList.Add(newProdContainer)
                End If
            End If
        End If

        ' A new item starts with both checkboxes usable and no unit label, and the cursor goes to
        ' the number box.
        Me.chkAllowCombineAverage.Enabled = True
        Me.chkAllowWithInfantFoods.Enabled = True
        Me.lblUnitOfMeasure.Text = String.Empty
        Me.txtSubcategoryNumber.Focus()

    End Sub

    Private Sub OnListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles bsProduct.ListChanged, bsProductContainer.ListChanged

        ' Reacts only to additions and changes while the positions match the last recorded ones,
        ' i.e. edits to the item already on screen rather than list changes caused by navigation.
        ' Or and And here evaluate all operands.
        If Not _presenter Is Nothing AndAlso _enableValidate AndAlso _
            (e.ListChangedType = System.ComponentModel.ListChangedType.ItemAdded Or e.ListChangedType = System.ComponentModel.ListChangedType.ItemChanged) AndAlso _
           (_presenter.RecPosCategory = Me.bsFoodCategory.Position And _
           _presenter.RecPosSubcategory = Me.bsProduct.Position) Then

            ' Any field change on the current item re-runs validation, and the result locks or
            ' unlocks both navigators.
            Dim itemIsValidated As Boolean = _presenter.ValidateSubctgContainer(CurrentBoundItem, CurrentBoundContainer, Me.bsProduct.List)

            '''Disable top level navigation except when view is loading or there is no data to edit
            Me.NavigatorControl.EnableNavigation = itemIsValidated

            '''Disable top level navigator when validation fails in the control list
            Me.bngPrimary.EnableNavigation = itemIsValidated

            '''Set add button enable=itemIsValidated on first exiting
            If Not Me.CurrentBoundItem Is Nothing AndAlso _
                Not Me.CurrentBoundContainer Is Nothing AndAlso _
                Not Me.CurrentBoundItem.isNew AndAlso _
               (Not Me.CurrentBoundContainer.isNew) Then

                ' The Validated formats are applied only to a saved product with a saved
                ' container; new items are formatted in OnCurrentChanged.
                If (itemIsValidated) Then
                    Me.FormatView(FormatType.ValidatedTrue)
                Else
                    Me.FormatView(FormatType.ValidatedFalse)
                End If
            End If

        End If

    End Sub


    Private Sub SubcategoryNumber_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtSubcategoryNumber.LostFocus

        ' Pads the number to three digits: "7" becomes "007" and "42" becomes "042"; three or more
        ' characters are left as typed.
        Select Case Me.txtSubcategoryNumber.Text.Length

            Case 0
                Me.txtSubcategoryNumber.Text = String.Empty

            Case 1
                Me.txtSubcategoryNumber.Text = "00" + Me.txtSubcategoryNumber.Text

            Case 2
                Me.txtSubcategoryNumber.Text = "0" + Me.txtSubcategoryNumber.Text

            Case Else
                'DO NOTHING

        End Select

    End Sub

    Private Sub llblManufacturer_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        If _enableValidate Then
            ' A missing or empty manufacturer ID is passed on as Guid.Empty.
            If CurrentBoundItem.Man_ID.HasValue AndAlso CurrentBoundItem.Man_ID.Value <> Guid.Empty Then
                _presenter.GoToManufacturer(CurrentBoundItem.Man_ID.Value)
            Else
                _presenter.GoToManufacturer(Guid.Empty)
            End If
        End If
    End Sub

    Private Sub OnTextBoxValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtSubcategoryNumber.TextChanged

        If _enableValidate AndAlso _
           Not _presenter Is Nothing AndAlso _
           Not Me.CurrentBoundItem Is Nothing Then

            ' Clearing the box resets the number to 0 and marks it unassigned; a non-empty box
            ' only sets the flag, and the number itself is not written here.
            If Me.txtSubcategoryNumber.Text.Equals(String.Empty) Then
                Me.CurrentBoundItem.SubCategoryNr = 0
                Me.CurrentBoundItem.SubcategoryAssigned = False

            Else
                Me.CurrentBoundItem.SubcategoryAssigned = True

            End If
        End If

    End Sub

    Private Sub txtSubcategory_TextChanged(ByVal sender As System.Object, _
                                           ByVal e As System.EventArgs) Handles txtSubcategory.TextChanged

        If _enableValidate AndAlso _
            Not _presenter Is Nothing AndAlso _
            Not Me.CurrentBoundItem Is Nothing AndAlso Not _binding Then
            ' Copies the subcategory text into the container's FIDc, except while BindData is
            ' rebuilding bindings.
            If Not Me.CurrentBoundContainer Is Nothing Then
                Me.CurrentBoundContainer.FIDc = Me.txtSubcategory.Text
            End If
            Return
        End If

    End Sub

    Private Sub txtMinimumIssuance_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMinimumIssuance.Enter

        '''makes sure that the UOM is selected
        If Not Me.CurrentBoundItem Is Nothing Then
            ' Sets input rules for the current issuance level each time the box is entered,
            ' because moving to another record does not raise SelectionChangeCommitted. HUND and
            ' QRTR allow six characters such as "100.00", TENS and HALF five such as "100.0", and
            ' any other level three integer digits.
            Select Case Me.cboIssuanceLevel.SelectedValue

                Case "HUND"
                    extBase.SetValueType(Me.txtMinimumIssuance, AcceptedType.FloatType)
                    extBase.SetIntegerLength(Me.txtMinimumIssuance, 3)
                    txtMinimumIssuance.MaxLength = 6

                Case "QRTR"
                    extBase.SetValueType(Me.txtMinimumIssuance, AcceptedType.FloatType)
                    extBase.SetIntegerLength(Me.txtMinimumIssuance, 3)
                    txtMinimumIssuance.MaxLength = 6

                Case "TENS"
                    extBase.SetValueType(Me.txtMinimumIssuance, AcceptedType.FloatType)
                    extBase.SetIntegerLength(Me.txtMinimumIssuance, 3)
                    txtMinimumIssuance.MaxLength = 5

                Case "HALF"
                    extBase.SetValueType(Me.txtMinimumIssuance, AcceptedType.FloatType)
                    extBase.SetIntegerLength(Me.txtMinimumIssuance, 3)
                    txtMinimumIssuance.MaxLength = 5

                Case Else
                    extBase.SetValueType(Me.txtMinimumIssuance, AcceptedType.IntegerType)
                    extBase.SetIntegerLength(Me.txtMinimumIssuance, 3)
                    txtMinimumIssuance.MaxLength = 3

            End Select

        End If

    End Sub

    Private Sub txtMinimumIssuance_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtMinimumIssuance.LostFocus

        Dim decimalValue As Decimal
        Dim integerValue As Integer

        ' Formats the value to match its level: HUND and QRTR show two decimals ("1.5" becomes
        ' "1.50"), TENS and HALF one ("2" becomes "2.0"), and any other level a whole number. Text
        ' that does not parse is left as it is.
        Select Case Me.cboIssuanceLevel.SelectedValue

            Case "HUND"
                If Decimal.TryParse(Me.txtMinimumIssuance.Text, decimalValue) Then
                    Me.txtMinimumIssuance.Text = decimalValue.ToString("##0.00")
                End If

            Case "QRTR"
                If Decimal.TryParse(Me.txtMinimumIssuance.Text, decimalValue) Then
                    Me.txtMinimumIssuance.Text = decimalValue.ToString("##0.00")
                End If

            Case "TENS"
                If Decimal.TryParse(Me.txtMinimumIssuance.Text, decimalValue) Then
                    Me.txtMinimumIssuance.Text = decimalValue.ToString("##0.0")
                End If

            Case "HALF"
                If Decimal.TryParse(Me.txtMinimumIssuance.Text, decimalValue) Then
                    Me.txtMinimumIssuance.Text = decimalValue.ToString("##0.0")
                End If

            Case Else
                If Integer.TryParse(Me.txtMinimumIssuance.Text, integerValue) Then
                    Me.txtMinimumIssuance.Text = integerValue.ToString("##0")
                End If

        End Select

    End Sub

    Private Sub OnTextMinimumIssuanceChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtMinimumIssuance.TextChanged

        If _enableValidate AndAlso _
           Not _presenter Is Nothing AndAlso _
           Not Me.CurrentBoundItem Is Nothing Then

            ' An empty box sets the minimum to 0 and marks it unassigned; otherwise only the flag
            ' is set.
            If Me.txtMinimumIssuance.Text.Equals(String.Empty) Then
                Me.CurrentBoundItem.MinimumIssuanceNr = 0.0
                Me.CurrentBoundItem.MinimumIssuanceAssigned = False

            Else
                Me.CurrentBoundItem.MinimumIssuanceAssigned = True

            End If
        End If

    End Sub

    Private Sub txtProrate2Pct_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtProrate2Pct.LostFocus

        Dim decimalValue As Decimal

        ' Shows three decimals, so "0.5" becomes "0.500"; text that does not parse is left
        ' unchanged.
        If Decimal.TryParse(Me.txtProrate2Pct.Text, decimalValue) Then
            Me.txtProrate2Pct.Text = decimalValue.ToString("0.000")
        End If

    End Sub

    Private Sub OnTextProrate2PctChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtProrate2Pct.TextChanged

        If _enableValidate AndAlso _
           Not _presenter Is Nothing AndAlso _
           Not Me.CurrentBoundItem Is Nothing Then

            ' An empty box resets the container's second prorate percentage to 0 and marks it
            ' unassigned.
            If Me.txtProrate2Pct.Text.Equals(String.Empty) Then
                Me.CurrentBoundContainer.Prorate2Pct = 0.0
                Me.CurrentBoundContainer.Prorate2PctAssigned = False

            Else
                Me.CurrentBoundContainer.Prorate2PctAssigned = True

            End If
        End If

    End Sub

    Private Sub txtProrate1Pct_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtProrate1Pct.LostFocus

        Dim decimalValue As Decimal

        ' Same three-decimal formatting as the second prorate box: "1" becomes "1.000".
        If Decimal.TryParse(Me.txtProrate1Pct.Text, decimalValue) Then
            Me.txtProrate1Pct.Text = decimalValue.ToString("0.000")
        End If

    End Sub

    Private Sub OnTextProrate1PctChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtProrate1Pct.TextChanged

        If _enableValidate AndAlso _
           Not _presenter Is Nothing AndAlso _
           Not Me.CurrentBoundItem Is Nothing Then

            ' An empty box resets the container's first prorate percentage to 0 and marks it
            ' unassigned.
            If Me.txtProrate1Pct.Text.Equals(String.Empty) Then
                Me.CurrentBoundContainer.Prorate1Pct = 0.0
                Me.CurrentBoundContainer.Prorate1PctAssigned = False

            Else
                Me.CurrentBoundContainer.Prorate1PctAssigned = True

            End If
        End If

    End Sub

    Private Sub cboIssuanceLevel_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles cboIssuanceLevel.SelectionChangeCommitted

        '''makes sure that the UOM is selected
        If Not Me.CurrentBoundItem Is Nothing Then
            ' Besides the input rules, a new level sets the minimum issuance to one unit of that
            ' level: 0.25 for QRTR, 0.1 for TENS, 0.5 for HALF, 0.01 for HUND (1 for a cash value
            ' voucher category), and 1 for any other level.
            Select Case Me.cboIssuanceLevel.SelectedValue

                Case "HUND"
                    extBase.SetValueType(Me.txtMinimumIssuance, AcceptedType.FloatType)
                    extBase.SetIntegerLength(Me.txtMinimumIssuance, 3)
                    Me.txtMinimumIssuance.MaxLength = 6

                    If Me.CurrentBoundCategory.CashValueVoucherIn IsNot Nothing AndAlso _
                        Me.CurrentBoundCategory.CashValueVoucherIn Then
                        Me.CurrentBoundItem.MinimumIssuanceNr = 1
                    Else
                        Me.CurrentBoundItem.MinimumIssuanceNr = 0.01D
                    End If
                    ' Fractional levels uncheck and disable combine-average; only other levels
                    ' enable it, in line with MakeReadOnly.
                    Me.chkAllowCombineAverage.Checked = False
                    Me.chkAllowCombineAverage.Enabled = False

                Case "QRTR"
                    extBase.SetValueType(Me.txtMinimumIssuance, AcceptedType.FloatType)
                    extBase.SetIntegerLength(Me.txtMinimumIssuance, 3)
                    Me.txtMinimumIssuance.MaxLength = 6
                    Me.CurrentBoundItem.MinimumIssuanceNr = 0.25D
                    Me.chkAllowCombineAverage.Checked = False
                    Me.chkAllowCombineAverage.Enabled = False

                Case "TENS"
                    extBase.SetValueType(Me.txtMinimumIssuance, AcceptedType.FloatType)
                    extBase.SetIntegerLength(Me.txtMinimumIssuance, 3)
                    Me.txtMinimumIssuance.MaxLength = 5
                    Me.CurrentBoundItem.MinimumIssuanceNr = 0.1D
                    Me.chkAllowCombineAverage.Checked = False
                    Me.chkAllowCombineAverage.Enabled = False

                Case "HALF"
                    extBase.SetValueType(Me.txtMinimumIssuance, AcceptedType.FloatType)
                    extBase.SetIntegerLength(Me.txtMinimumIssuance, 3)
                    Me.txtMinimumIssuance.MaxLength = 5
                    Me.CurrentBoundItem.MinimumIssuanceNr = 0.5D
                    Me.chkAllowCombineAverage.Checked = False
                    Me.chkAllowCombineAverage.Enabled = False

                Case Else

                    extBase.SetValueType(Me.txtMinimumIssuance, AcceptedType.IntegerType)
                    extBase.SetIntegerLength(Me.txtMinimumIssuance, 3)
                    Me.txtMinimumIssuance.MaxLength = 3
                    Me.CurrentBoundItem.MinimumIssuanceNr = 1
                    Me.chkAllowCombineAverage.Enabled = True

            End Select

        End If

    End Sub

    Private Sub cboUnitOfMeasure_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles cboUnitOfMeasure.SelectionChangeCommitted

        '''makes sure there is data
        If Not _presenter Is Nothing Then
            ' The unit label text comes from the presenter's default indexed property, looked up
            ' by the selected container size code.
            Me.lblUnitOfMeasure.Text = _presenter(CStr(Me.cboUnitOfMeasure.SelectedValue))

        End If

    End Sub

#End Region

#Region " Format Views "

    ''' <summary>
    ''' Gives both navigator combos a 340 by 25 size and their left labels 140 by 22, then hides the
    ''' direct-ship checkbox unless the presenter's setting reads "yes".
    ''' </summary>
    Private Sub FormatInitialView()

        '''Set the size of the cbos
        Dim cboSize As New Size(340, 25)
        Dim lblSize As New Size(140, 22)

        Me.bngPrimary.cboNavigator.Size = cboSize
        Me.baseNavigatorUserControl.cboNavigator.Size = cboSize

        Me.bngPrimary.lblNavigatorLeft.Size = lblSize
        Me.baseNavigatorUserControl.lblNavigatorLeft.Size = lblSize

        If _presenter.DirectShipFoodItems.Trim.ToLower <> "yes" Then
            Me.chkDirectShipCandidate.Enabled = False
            Me.chkDirectShipCandidate.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Navigating formatting refreshes the navigator, focus, add and edit buttons, the unit label
    ''' and error messages for the item now shown; Editing formatting clears fields that a cash
    ''' value voucher category does not use.
    ''' </summary>
    Private Sub FormatView(ByVal thisFormatType As FormatType)
        '''Set general formatting
        Select Case thisFormatType

            Case FormatType.Navigating
                ' After a move or add click the navigator has already moved, so it is only reset
                ' and refreshed for other changes of position.
                If Not _moveEvent Then
                    Me.NavigatorControl.ResetCurrent()
                    Me.OnCboNavigatorSelectedIndexChanged()
                End If

                '''Set focus to textbox
                Me.SetFocus()

                '''Disable the ADD button is the previous Category was a Cashvalue voucher
                If Not Me.CurrentBoundCategory Is Nothing Then
                    ' In a deactivated category, add and edit are switched off and the product
                    ' source refuses new items; _changingEnabling keeps the CurrentChanged
                    ' handlers quiet while the buttons change.
                    If (Me.CurrentBoundCategory.Deactivate) Then
                        _changingEnabling = True
                        Me.baseNavigatorUserControl.NavigatorAddIsEnabled = False
                        Me.bsProduct.AllowNew = False

                        Me.baseNavigatorUserControl.NavigatorEditIsEnabled = False
                        _changingEnabling = False
                    End If

                    '''Set Unit of measures based off selected containersize code
                    If Not Me.CurrentBoundContainer Is Nothing Then
                        ' The unit label follows the current container's size code, through the
                        ' same presenter lookup used when the combo changes.
                        Me.lblUnitOfMeasure.Text = _presenter(Me.CurrentBoundContainer.ContainerSizeCd)
                    Else
                        Me.lblUnitOfMeasure.Text = String.Empty
                    End If
                Else
                    ' With no category, navigation is turned on, and edit is turned off when there
                    ' are no products.
                    Me.NavigatorControl.EnableNavigation = True
                    If Me.bsProduct.Count <= 0 Then
                        _changingEnabling = True
                        Me.baseNavigatorUserControl.NavigatorEditIsEnabled = False
                        _changingEnabling = False
                    End If
                End If

                '''Clear error messages
                _presenter.ClearErrorMessages()

                ' Cleared so that only one Navigating format skips the navigator reset after a
                ' move.
                _moveEvent = False

            Case FormatType.Editing

                '''disable new cashvalue vouchers
                If Not Me.CurrentBoundCategory.CashValueVoucherIn Is Nothing AndAlso _
                    Me.CurrentBoundCategory.CashValueVoucherIn Then

                    ' A cash value voucher category gets no formula type or infant food: both the
                    ' controls and the bound item are cleared, and outside EBT states auto split
                    ' and the manufacturer are cleared too.
                    Me.cboFormulaReportingType.SelectedIndex = 0
                    Me.CurrentBoundItem.FormulaTypeCd = String.Empty
                    Me.chkInfantFood.Checked = False
                    Me.CurrentBoundItem.InfantFoodIn = False

                    If _stateFoodDeliveryType <> "EBT" Then
                        Me.CurrentBoundItem.AutoSplitAcrossFIIn = False
                        Me.CurrentBoundItem.Man_ID = Nothing
                    End If

                End If

        End Select

    End Sub

#End Region

    Private Sub bsProduct_PositionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bsProduct.PositionChanged

        ' Mono raises PositionChanged (position unchanged) when InitializeComponent ends the binding
        ' source's initialisation, before the presenter is injected, and at position -1 while a new list
        ' is set: there is no current item to apply the rights to yet.
        If _presenter Is Nothing OrElse Me.bsProduct.Position < 0 Then Return
        ' Rights are re-read for each product position because the delete right depends on whether
        ' the now-current product or container is new.
        Call Me.SetSecurity()

    End Sub

End Class
End Namespace
