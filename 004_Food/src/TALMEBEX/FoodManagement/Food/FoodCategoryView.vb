' Shows a navigable, data-bound list of food categories and lets the user add, edit and delete
' them, handing data, validation, security and delete confirmation to a presenter injected through
' the Presenter property. The binding source bsFoodCategory is the hub: its AddingNew,
' CurrentChanged, ListChanged and PositionChanged events drive validation, navigation locking and
' security refresh. FormatView and the three checkbox formatters keep the infant formula, medical
' food and cash value voucher flags consistent on both the controls and the bound item. The
' _moveEvent flag, raised during next/previous moves, suppresses navigator resets and checkbox
' rules while the base class changes position. OnLoad, SetSecurity and DeleteItem call the
' presenter without a Nothing check, so it must be injected before the form loads.
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Library
Imports TALMEBEX.Infrastructure.Interface
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports Microsoft.Practices.ObjectBuilder
Imports TALMEBEX.Infrastructure.Layout

Namespace TALMEBEX.FoodManagement.Food
<SmartPart()> _
Public Class FoodCategoryView
    Implements IFoodCategoryView

    ''' <summary>
    ''' Assigned only through the Presenter setter; event handlers below test it for Nothing because
    ''' binding source events can fire before injection.
    ''' </summary>
    Private _presenter As FoodCategoryViewPresenter = Nothing
    ''' <summary>
    ''' True while a base next/previous move is running; FormatView's Navigating case and the
    ''' checkbox formatters skip their work while it is set, and FormatView also clears it.
    ''' </summary>
    Private _moveEvent As Boolean = False

#Region "Nested Types: FormatType"
    ''' <summary>
    ''' Only Editing and Navigating make FormatView do anything; the other values are passed in but
    ''' fall through.
    ''' </summary>
    Private Enum FormatType
        Navigating = 1
        Editing = 2
        Adding = 3
        ValidatedTrue = 4
        ValidatedFalse = 5
    End Enum
#End Region

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        KeepDataMember(Me.bsFoodCategory, "cFoodCategoryList")

        'Add any initialization after the InitializeComponent() call
        Me.TopLevel = False
        Me.baseNavigatorUserControl.lblNavigatorLeft.TextAlign = ContentAlignment.MiddleRight
        Me.baseNavigatorUserControl.cboNavigator.Size = New Size(340, 25)
        Me.baseNavigatorUserControl.lblNavigatorLeft.Size = New Size(140, 22)

    End Sub

    ''' <summary>
    ''' ObjectBuilder creates a new presenter and passes it here; the setter wires the presenter's
    ''' View back to this form, so each holds the other.
    ''' </summary>
    <CreateNew()> _
    Public WriteOnly Property Presenter() As FoodCategoryViewPresenter
        Set(ByVal Value As FoodCategoryViewPresenter)

            _presenter = Value
            _presenter.View = Me

        End Set
    End Property
#End Region

#Region "Overriden from BaseClass_Navigator_Form"
    ''' <summary>
    ''' Nothing when the list is empty or has no current row; callers that dereference it without a
    ''' check depend on a row being current.
    ''' </summary>
    Friend ReadOnly Property CurrentBoundItem() As cFoodCategory Implements IFoodCategoryView.CurrentBoundItem
        Get
            Return CType(Me.bsFoodCategory.Current, cFoodCategory)
        End Get
    End Property

    ''' <summary>
    ''' Asks the presenter to confirm, then removes only an unsaved new item from the binding source
    ''' itself; for saved items nothing is removed here and the user's answer is simply returned to
    ''' the base class.
    ''' </summary>
    Protected Overrides Function DeleteItem() As Boolean
        Dim accept As Boolean = _presenter.ConfirmDeletion("Category")

        If accept Then
            Me.SetFocus()

            If Not Me.CurrentBoundItem Is Nothing Then
                'Call clear warning messages so that if user deletes then no cascading of error messages happen
                If Me.CurrentBoundItem.isNew Then
                    Me.bsFoodCategory.RemoveCurrent()
                End If
                Me._presenter.ClearWarningMessages()

            End If
        End If

        Return accept
    End Function

    ''' <summary>
    ''' Order matters: fields are locked first, the presenter then gets ready, the delivery type
    ''' adjusts accepted input, and only then does the base load run and navigation formatting
    ''' apply.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        'make view read only by default
        MakeReadOnly(True)

        _presenter.OnViewReady()
        Dim deliveryType As String = _presenter.EBTDeliveryType
        ' Only the "Online" and "Smart Card" delivery types switch the name and short name boxes
        ' to NameSingleQuote; any other value keeps the designer setting.
        If deliveryType = "Online" OrElse deliveryType = "Smart Card" Then

            Me.extBase.SetValueType(Me.txtCategoryName, TALMEBEX.Infrastructure.Control.AcceptedType.NameSingleQuote)
            Me.extBase.SetValueType(Me.txtShortName, TALMEBEX.Infrastructure.Control.AcceptedType.NameSingleQuote)
        End If


        MyBase.OnLoad(e)
        FormatView(FormatType.Navigating)
    End Sub

    ''' <summary>
    ''' Locks or unlocks the five entry fields together, marks their labels required only while
    ''' editable, discards undo history when locking text boxes, and enables the four checkboxes
    ''' only in edit mode.
    ''' </summary>
    Protected Overrides Sub MakeReadOnly(ByVal value As Boolean) Implements IFoodCategoryView.MakeReadOnly
        Me.txtCategoryName.ReadOnly = value
        Me.txtCategoryName.TabStop = Not value
        Me.extBase.SetRequired(Me.lblCategoryName, Not (value))
        If value Then
            Me.txtCategoryName.ClearUndo()
        End If

        Me.CategoryNumber.ReadOnly = value
        Me.CategoryNumber.TabStop = Not value
        Me.extBase.SetRequired(Me.lblCategoryNumber, Not (value))
        If value Then
            Me.CategoryNumber.ClearUndo()
        End If

        Me.txtShortName.ReadOnly = value
        Me.txtShortName.TabStop = Not value
        Me.extBase.SetRequired(Me.lblShortName, Not (value))
        If value Then
            Me.txtShortName.ClearUndo()
        End If

        Me.dtmEffectiveDate.ReadOnly = value
        Me.dtmEffectiveDate.TabStop = Not value
        Me.extBase.SetRequired(Me.lblEffectiveDate, Not (value))

        Me.dtmEndDate.ReadOnly = value
        Me.dtmEndDate.TabStop = Not value
        Me.extBase.SetRequired(Me.lblEndDate, Not (value))

        Me.chkExemptInfantFormula.Enabled = Not value
        Me.chkInfantFormulaCategory.Enabled = Not value
        Me.chkWICEligibleMedicalFood.Enabled = Not value
        Me.chkCheckValueVoucher.Enabled = Not value
    End Sub

    ''' <summary>
    ''' Raising _moveEvent around the base move keeps FormatView(Navigating) from resetting the
    ''' navigator mid-move and stops checkbox CheckedChanged events caused by rebinding from
    ''' rewriting the item's flags; warnings from the previous record are cleared afterwards.
    ''' </summary>
    Protected Overrides Sub OnMoveNextItemClick()
        Me._moveEvent = True
        MyBase.OnMoveNextItemClick()
        Me._moveEvent = False
        Me._presenter.ClearWarningMessages()
    End Sub

    Protected Overrides Sub OnMovePreviousItemClick()
        Me._moveEvent = True
        MyBase.OnMovePreviousItemClick()
        Me._moveEvent = False
        Me._presenter.ClearWarningMessages()
    End Sub

    ''' <summary>
    ''' A combo selection does not raise _moveEvent, so a Navigating format during it does reset the
    ''' navigator.
    ''' </summary>
    Protected Overrides Sub OnCboNavigatorSelectedIndexChanged()
        MyBase.OnCboNavigatorSelectedIndexChanged()
        Me._presenter.ClearWarningMessages()
    End Sub

    Protected Overrides Sub OnAddNewItemClick()
        MyBase.OnAddNewItemClick()
    End Sub

    ''' <summary>
    ''' After the base enters edit mode, the checkbox rules are applied to the current values; a
    ''' record not marked Deactivate is validated against the whole list, and navigation stays
    ''' locked while it is invalid.
    ''' </summary>
    Protected Overrides Sub OnEditItemClick()
        MyBase.OnEditItemClick()
        FormatView(FormatType.Editing)
        'Only allow navigation if current item is valid, else set focus back
        If Not Me.CurrentBoundItem.Deactivate Then
            Dim isValid As Boolean = Me._presenter.Validate(Me.CurrentBoundItem, CType(Me.bsFoodCategory.List, ClientList(Of cFoodCategory)))
            Me.NavigatorControl.EnableNavigation = isValid

            If isValid Then
                'Display message if current item is valid
                FormatView(FormatType.ValidatedTrue)
            Else
                'Display message if current item is not valid
                FormatView(FormatType.ValidatedFalse)
            End If
            'Position cursor on the category number
            Me.CategoryNumber.Focus()
        Else
            'Allow navigation since item is marked for Deletion
            Me.NavigatorControl.EnableNavigation = True
        End If

    End Sub

    ''' <summary>
    ''' Rights are applied before the base OnShown so the buttons are correct when the form first
    ''' appears.
    ''' </summary>
    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        Me.SetSecurity()
        MyBase.OnShown(e)
    End Sub

    Protected Overrides Sub SetSecurity()
        ' Rights come from the presenter for this view's name; a Nothing result denies add, edit
        ' and delete.
        Dim unitAcessObject As IUnitAccess = Me._presenter.SetSecurity(MyBase.ViewName)

        If Not unitAcessObject Is Nothing Then
            MyBase._canAdd = unitAcessObject.CanAdd
            MyBase._canEdit = unitAcessObject.CanEdit
            MyBase._canDelete = unitAcessObject.CanDelete
        Else
            MyBase._canAdd = False
            MyBase._canEdit = False
            MyBase._canDelete = False
        End If
        'Change the canDelete state back to false if the item is no longer a newItem.----
        'This is required because the 1st add on this view will set the delete button enabled to true; 
        'if now a second add on this view is clicked and the first added item is not populated or 
        'saved, then the this save button was enabled when after several button clicks on the 
        'navigators, the navigators refreshed and the item was no longer a newItem.
        MyBase._canDelete = (Me.CurrentBoundItem IsNot Nothing) AndAlso (Me.CurrentBoundItem.isNew) AndAlso (MyBase._canDelete)

        ' The base applies the flags after delete has been narrowed to a current item that is
        ' still new; for example CanDelete True with a saved record selected yields False.
        MyBase.SetSecurity()

    End Sub

#End Region

#Region "Implements IWICView"

    ''' <summary>
    ''' Replacing DataSource raises the binding source's position and current events, so the
    ''' handlers below run during every rebind; the navigator shows CategoryDisplayNumberAndName and
    ''' uses FoodCategoryID as its value.
    ''' </summary>
    Public Sub BindData() Implements IFoodCategoryView.BindData
        Me.bsFoodCategory.DataSource = Me._presenter.Data
        Me.NavigatorControl.DisplayMember = "CategoryDisplayNumberAndName"
        Me.NavigatorControl.ValueMember = "FoodCategoryID"

        Me.NavigatorControl.BindingSource = Me.bsFoodCategory
    End Sub

    Public Sub BindData(ByVal pos As Integer) Implements IFoodCategoryView.BindData
        BindData()
        Me.bsFoodCategory.Position = pos
        FormatView(FormatType.Navigating)
    End Sub

    ''' <summary>
    ''' Linear search for the first item whose ID matches; with no match the position stays where
    ''' the rebind left it, and navigation is re-enabled whatever the validation state.
    ''' </summary>
    Public Sub BindData(ByVal lastID As System.Guid) Implements IFoodCategoryView.BindData
        Me.BindData()
        For i As Integer = 0 To Me.bsFoodCategory.Count - 1
            If (CType(Me.bsFoodCategory.Item(i), cFoodCategory).ID = lastID) Then
                Me.bsFoodCategory.Position = i
                Exit For
            End If
        Next
        Me.NavigatorControl.ResetCurrent()
        Me.NavigatorControl.EnableNavigation = True
        FormatView(FormatType.Navigating)
    End Sub

    ''' <summary>
    ''' Stops list change notifications, and setting the WithEvents field to Nothing detaches every
    ''' Handles bsFoodCategory handler; afterwards CurrentBoundItem can no longer be read.
    ''' </summary>
    Private Sub PrepareToClose() Implements IFoodCategoryView.PrepareToClose
        If Not Me.bsFoodCategory Is Nothing Then
            Me.bsFoodCategory.RaiseListChangedEvents = False
            Me.bsFoodCategory = Nothing
        End If

    End Sub

    Public Sub SetFocus() Implements IFoodCategoryView.SetFocus
        Me.txtFocus.Focus()
    End Sub
#End Region

#Region " Form Level code "

    'Enable AddingNew event(which should automatically be raised) to track AddingNew objects. 
    'Setup in Designer
    Private Sub OnAddingNewCategory(ByVal sender As Object, ByVal e As System.ComponentModel.AddingNewEventArgs) _
    Handles bsFoodCategory.AddingNew
        'Create an event that will call a method in this class.  This method will play the role of factory, but it will hide the constructor for the business object.
        'This method in turn will call a method on the presenter that will do the work of talking to the interface service.
        e.NewObject = Me._presenter.CreateFoodCategory()
        ' Focus goes to the category number so a new row starts with its number.
        Me.CategoryNumber.Focus()
    End Sub

    ''' <summary>
    ''' Validation runs only for a new current item while the base's _enableValidate is set, and
    ''' locks navigation until that item is valid; otherwise navigation formatting runs only when
    ''' the position differs from the one last recorded, so repeated events at the same row do not
    ''' reset the navigator.
    ''' </summary>
    Protected Overridable Sub OnCurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles bsFoodCategory.CurrentChanged
        Dim showMessage As Boolean = False
        Dim isValidated As Boolean = False

        If Me._enableValidate AndAlso Not Me._presenter Is Nothing AndAlso Not Me.NavigatorControl.BindingSource Is Nothing AndAlso _
        Not Me.CurrentBoundItem Is Nothing AndAlso Me.CurrentBoundItem.isNew Then

            showMessage = True
            FormatView(FormatType.Adding)
            isValidated = Me._presenter.Validate(Me.CurrentBoundItem, CType(Me.bsFoodCategory.List, ClientList(Of cFoodCategory)))
            Me.NavigatorControl.EnableNavigation = isValidated

        End If

        If showMessage Then
            If isValidated Then
                'Display message if current item is validated
                FormatView(FormatType.ValidatedTrue)
            Else
                'Display message if current item is not valid
                FormatView(FormatType.ValidatedFalse)
            End If
        Else
            'Only handle navigation format event if current item and previous item are different
            If (Me._presenter.RecPosCategory <> Me.bsFoodCategory.Position) Then
                FormatView(FormatType.Navigating)
            End If
        End If

        ' Recorded every time so the next CurrentChanged can detect a real move and OnListChanged
        ' can tell edits to the shown record apart.
        Me._presenter.RecPosCategory = Me.bsFoodCategory.Position

    End Sub

    Private Sub OnListChanged(ByVal sender As Object, ByVal e As ComponentModel.ListChangedEventArgs) _
    Handles bsFoodCategory.ListChanged
        ' Revalidates only on ItemAdded or ItemChanged while the position still equals the
        ' recorded one, i.e. changes to the record currently shown.
        If (Not Me._presenter Is Nothing) AndAlso Me._enableValidate AndAlso (e.ListChangedType = System.ComponentModel.ListChangedType.ItemAdded Or e.ListChangedType = System.ComponentModel.ListChangedType.ItemChanged) AndAlso (Me._presenter.RecPosCategory = Me.bsFoodCategory.Position) Then

            Dim isValidated As Boolean = Me._presenter.Validate(Me.CurrentBoundItem, CType(Me.bsFoodCategory.List, ClientList(Of cFoodCategory)))
            Me.NavigatorControl.EnableNavigation = isValidated

            If isValidated Then
                'Display message if current item is validated
                FormatView(FormatType.ValidatedTrue)
            Else
                'Display message if current item is not valid
                FormatView(FormatType.ValidatedFalse)
            End If
        End If

    End Sub

    Private Sub chkCheckValueVoucher_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCheckValueVoucher.CheckedChanged
        FormatCVVCheckbox()
    End Sub

    ''' <summary>
    ''' Handled on Click rather than CheckedChanged, so only user clicks run the infant rules;
    ''' setting Checked from code, as FormatCVVCheckbox does, does not.
    ''' </summary>
    Private Sub chkInfantFormulaCategory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkInfantFormulaCategory.Click
        FormatInfantCheckboxs()
    End Sub

    Private Sub chkWICEligibleMedicalFood_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWICEligibleMedicalFood.CheckedChanged
        FormatMedicalFoodCheckbox()
    End Sub

    ''' <summary>
    ''' Empty text clears CategoryNr and CategoryAssigned; any other text marks the number assigned
    ''' without parsing it.
    ''' </summary>
    Private Sub OnTextBoxValueChanged(ByVal sender As Object, ByVal e As EventArgs) _
    Handles CategoryNumber.TextChanged
        If Me._enableValidate AndAlso (Not Me._presenter Is Nothing) AndAlso (Not Me.CurrentBoundItem Is Nothing) Then
            If Me.CategoryNumber.Text.Equals(String.Empty) Then
                Me.CurrentBoundItem.CategoryNr = Nothing
                Me.CurrentBoundItem.CategoryAssigned = False
            Else
                Me.CurrentBoundItem.CategoryAssigned = True
            End If
        End If
    End Sub

    Private Sub CategoryNumber_LostFocus(ByVal sender As System.Object, ByVal e As EventArgs) _
        Handles CategoryNumber.LostFocus
        ' A single character gets a leading zero, e.g. "7" becomes "07"; empty or longer text is
        ' left as is, and the new text raises TextChanged again.
        Dim catlen As Integer = Me.CategoryNumber.Text.Length()
        If catlen = 1 Then
            Me.CategoryNumber.Text = "0" & Me.CategoryNumber.Text
        End If
    End Sub


#End Region

#Region "Allowing only 1 infant category"
    ''' <summary>
    ''' Editing runs the infant, medical food and voucher rules in that order; Navigating resets the
    ''' navigator unless a move is in progress, moves focus to txtFocus and clears _moveEvent.
    ''' </summary>
    Private Sub FormatView(ByVal thisFormatType As FormatType)
        Select Case thisFormatType
            Case FormatType.Adding
            Case FormatType.Editing
                FormatInfantCheckboxs()
                FormatMedicalFoodCheckbox()
                FormatCVVCheckbox()
            Case FormatType.Navigating
                If Not Me._moveEvent Then
                    Me.NavigatorControl.ResetCurrent()
                    MyBase.OnCboNavigatorSelectedIndexChanged()
                End If

                Me.SetFocus()
                Me._moveEvent = False
            Case FormatType.ValidatedTrue
            Case FormatType.ValidatedFalse
        End Select
    End Sub

    ''' <summary>
    ''' Infant formula excludes the cash value voucher: checking it enables the exempt box when the
    ''' infant box is enabled and clears the voucher on screen and on the item; unchecking it clears
    ''' the exempt flag and re-enables the voucher only if medical food is also unchecked.
    ''' </summary>
    Private Sub FormatInfantCheckboxs()
        If Not Me._moveEvent Then
            If Me.chkInfantFormulaCategory.Checked Then
                If Me.chkInfantFormulaCategory.Enabled = True Then
                    Me.chkExemptInfantFormula.Enabled = True
                End If

                Me.chkCheckValueVoucher.Checked = False
                Me.chkCheckValueVoucher.Enabled = False

                Me.CurrentBoundItem.CashValueVoucherIn = False

            Else
                Me.chkExemptInfantFormula.Enabled = False

                Me.chkExemptInfantFormula.Checked = False
                Me.CurrentBoundItem.ExemptInfantFormulaIn = False
                If Not Me.chkWICEligibleMedicalFood.Checked Then
                    Me.chkCheckValueVoucher.Enabled = True
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Medical food also excludes the voucher; the voucher box is re-enabled only when neither
    ''' medical food nor infant formula is checked.
    ''' </summary>
    Private Sub FormatMedicalFoodCheckbox()
        If Not Me._moveEvent Then
            If Me.chkWICEligibleMedicalFood.Checked Then
                Me.chkCheckValueVoucher.Checked = False

                Me.chkCheckValueVoucher.Enabled = False

                Me.CurrentBoundItem.CashValueVoucherIn = False
            Else
                If Not Me.chkInfantFormulaCategory.Checked Then
                    Me.chkCheckValueVoucher.Enabled = True
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' A checked voucher clears and disables the infant, exempt and medical food boxes and their
    ''' item flags; unchecking re-enables infant and medical food only in edit mode, judged by
    ''' txtCategoryName being editable, while exempt waits for the infant rule.
    ''' </summary>
    Private Sub FormatCVVCheckbox()
        If Not Me._moveEvent Then
            If Me.chkCheckValueVoucher.Checked = True Then
                Me.chkInfantFormulaCategory.Checked = False
                Me.chkInfantFormulaCategory.Enabled = False
                Me.CurrentBoundItem.FormulaIn = False

                Me.chkExemptInfantFormula.Checked = False
                Me.chkExemptInfantFormula.Enabled = False
                Me.CurrentBoundItem.ExemptInfantFormulaIn = False

                Me.chkWICEligibleMedicalFood.Checked = False
                Me.chkWICEligibleMedicalFood.Enabled = False
                Me.CurrentBoundItem.MedicalFoodIn = False
            Else
                If Not Me.txtCategoryName.ReadOnly Then
                    Me.chkInfantFormulaCategory.Enabled = True
                    Me.chkWICEligibleMedicalFood.Enabled = True
                End If
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Reapplies rights whenever the current row moves, because the delete right depends on whether
    ''' the new current item is still new.
    ''' </summary>
    Private Sub bsFoodCategory_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles bsFoodCategory.PositionChanged
        ' Mono raises PositionChanged (position unchanged) when InitializeComponent ends the binding
        ' source's initialisation, before the presenter is injected, and at position -1 while a new list
        ' is set: there is no current item to apply the rights to yet.
        If _presenter Is Nothing OrElse Me.bsFoodCategory.Position < 0 Then Return
        Me.SetSecurity()
    End Sub

End Class
End Namespace
