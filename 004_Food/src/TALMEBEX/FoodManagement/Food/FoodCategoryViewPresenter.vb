' Presents the food category screen: it loads the food dataset from the food management service,
' or reuses one kept in WorkItem state, and validates category edits. It also saves changes and
' decides whether the screen may close. Service entities and client entities are converted by
' translators that are registered just before each conversion and removed right after it. Validate
' fills _strErrorMsg, and Save and CheckAndSave read it, so a pending validation error blocks
' both. OnViewReady must load the dataset and navigator positions before binding. On close,
' CheckAndSave either keeps the dataset and positions in state or removes them, depending on
' whether the "Food Node Selected" event fired first.
Imports TALMEBEX
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.WICExtensions
Imports TALMEBEX.FoodManagementProxyService
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports TALMEBEX.Infrastructure.Library
Imports Microsoft.VisualBasic.DateAndTime
Imports TALMEBEX.ErrorMessageController.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.CodeController.Interface.Services
Imports TALMEBEX.SystemParameterController.Interface.Services
Imports TALMEBEX.SystemParameterController.Interface.BusinessEntities
Imports TALMEBEX.CacheConfigController.Interface.Services
Imports TALMEBEX.SecurityController.Interface.Services
Imports TALMEBEX.LoginController.Interface.Services
Imports System.Text
Imports TALMEBEX.FoodManagement.Food.EntityTranslators
Imports TALMEBEX.Services.FoodManagement.BusinessObjects
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports System.Windows.Forms
Namespace TALMEBEX.FoodManagement.Food
Partial Public Class FoodCategoryViewPresenter
    Inherits Presenter(Of IFoodCategoryView)

#Region "Private Fields"
    ''' <summary>
    ''' Client-side dataset the view binds to. It is also stored in WorkItem.State under
    ''' "FoodDatasetEntity" so a later view instance can reuse it, and it is cleared when the view
    ''' closes.
    ''' </summary>
    Private _foodDatasetEntity As cFoodDatasetEntity
    Private _foodManagementService As IFoodManagementProxyService
    Private _errorService As IErrorMessageService
    Private _translator As IEntityTranslatorService
    ''' <summary>
    ''' Messages from the most recent Validate call. Nothing or empty means no pending errors. Save
    ''' and CheckAndSave stop while it has text, and ClearWarningMessages empties it.
    ''' </summary>
    Private _strErrorMsg As StringBuilder
    Private _codeService As ICodeService
    Private _systemParmService As ISystemParameterService
    Private _cacheConfigService As ICacheConfigService
    ''' <summary>
    ''' Set by the "Food Node Selected" event. CheckAndSave branches on it and then always resets it
    ''' to False.
    ''' </summary>
    Private _foodModuleSelected As Boolean
    ''' <summary>
    ''' Starting navigator positions, restored from state by GetStateVariables. WriteStateVariables
    ''' compares the category position with _recStartPosCategory to decide whether the lower-level
    ''' positions still apply.
    ''' </summary>
    Private _recStartPosCategory As Integer = 0
    Private _recStartPosSubcategory As Integer = 0
    Private _recStartPosContainer As Integer = 0
    Private _recStartPosProdDtl As Integer = 0
    ''' <summary>
    ''' Current category position, updated through RecPosCategory and written back to state on
    ''' close.
    ''' </summary>
    Private _recPosCategory As Integer = 0

    ''' <summary>
    ''' Cache for EBTDeliveryType, where blank means the parameter has not been read yet.
    ''' </summary>
    Private _ebtDeliveryType As String = String.Empty
#End Region
#Region "Events"
    ''' <summary>
    ''' Sends the current error messages for display. Raising it with an empty list clears what was
    ''' shown before.
    ''' </summary>
    <EventPublication("ShowMessages", PublicationScope.Global)> _
    Public Event SendMessages As EventHandler(Of EventArgs(Of ClientList(Of cErrorMessage)))

    ''' <summary>
    ''' Raised with "nodeCategory" when the user cancels a close, so the tree selection returns to
    ''' the category node.
    ''' </summary>
    <EventPublication("Select Treenode By Name", PublicationScope.Global)> _
    Public Event SelectTreeNodeByName As EventHandler(Of EventArgs(Of String))
#End Region
#Region "Injected Services"
    <ServiceDependency()> _
    Public WriteOnly Property SystemParmService() As ISystemParameterService
        Set(ByVal value As ISystemParameterService)
            _systemParmService = value
        End Set
    End Property
#End Region
#Region "Services"

    <ServiceDependency()> _
    Public WriteOnly Property CacheConfigService() As ICacheConfigService
        Set(ByVal value As ICacheConfigService)
            _cacheConfigService = value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' The proxy and translator services come through constructor injection. The system parameter
    ''' and cache services arrive later through the property setters above.
    ''' </summary>
    Public Sub New( _
       <ServiceDependency()> ByVal foodmanagementService As IFoodManagementProxyService, _
       <ServiceDependency()> ByVal translator As IEntityTranslatorService)
        _translator = translator
        _foodManagementService = foodmanagementService
    End Sub
#Region "Public Properties"
    Public ReadOnly Property Data() As cFoodDatasetEntity
        Get
            Return _foodDatasetEntity
        End Get
    End Property
    ''' <summary>
    ''' Read from the system parameter on every access without caching. Save and RegisterTranslators
    ''' compare it with "EBT".
    ''' </summary>
    Public ReadOnly Property StateFoodDeliveryType() As String
        Get
            Return _systemParmService.GetSystemParameter("System.FoodBenefitDeliveryMethod").CharacterValue
        End Get
    End Property

    ''' <summary>
    ''' Get ebt delivery type
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend ReadOnly Property EBTDeliveryType() As String
        Get
            ' The cached value is reused only when it has non-whitespace text, so a blank
            ' parameter value is looked up again on each call.
            If String.IsNullOrWhiteSpace(_ebtDeliveryType) Then

                Dim ebtDeliveryParameter As cSystemParameter = _systemParmService.GetSystemParameter("EBT.EBTDeliveryMethod")
                _ebtDeliveryType = ebtDeliveryParameter.CharacterValue
            End If

            Return _ebtDeliveryType
        End Get
    End Property

    Private _vendorPricingType As String
    Friend ReadOnly Property FoodPricingStateType() As String
        Get
            ' Nothing means not yet resolved. The code from AssignCode("SD") is the default, and
            ' it is kept unless the parameter exists with a non-null value. After the first read
            ' the result is cached for the presenter's lifetime.
            If _vendorPricingType Is Nothing Then
                _vendorPricingType = AssignCode("SD")
                Dim vendorPricingParameter As cSystemParameter = _systemParmService.GetSystemParameter("Vendor.PricingStateType")
                If vendorPricingParameter IsNot Nothing AndAlso vendorPricingParameter.CharacterValue IsNot Nothing Then
                    _vendorPricingType = vendorPricingParameter.CharacterValue
                End If
            End If

            Return _vendorPricingType
        End Get
    End Property
    ''' <summary>
    ''' Position of the category currently shown; the view sets it, and WriteStateVariables persists
    ''' it.
    ''' </summary>
    Friend Property RecPosCategory() As Integer
        Get
            Return _recPosCategory
        End Get
        Set(ByVal value As Integer)
            _recPosCategory = value
        End Set
    End Property
    ''' <summary>
    ''' Recomputed on every read. Nothing is returned unless the parameter parses as a date strictly
    ''' later than today, so a value equal to today with no time part gives Nothing.
    ''' </summary>
    Friend ReadOnly Property DefaultEndDate() As DateTime?
        Get
            ' Assigning to the property name sets its return value, and it stays Nothing if any
            ' check below fails.
            DefaultEndDate = Nothing
            Dim endDate As Date
            Dim dateParam As cSystemParameter = _systemParmService.GetSystemParameter("Food.DefaultUPCPLUEndDate")

            If dateParam IsNot Nothing AndAlso Not String.IsNullOrEmpty(dateParam.CharacterValue) Then
                If Date.TryParse(dateParam.CharacterValue, endDate) = True Then
                    If endDate > Today() Then
                        DefaultEndDate = endDate
                    End If
                End If
            End If

        End Get
    End Property
#End Region
#Region "Overloaded methods"
    ''' <summary>
    ''' Order matters: the dataset and navigator positions must be loaded before BindData uses
    ''' _recStartPosCategory. The Finally block releases the mouse lock even if loading throws.
    ''' </summary>
    Public Overrides Sub OnViewReady()
        MyBase.OnViewReady()
        Try
            LockMouse()
            AddSaveTask("Save", "&Save")
            GetStateVariables()
            View.BindData(_recStartPosCategory)
            ShowSystemMessage()
        Finally
            UnLockMouse()
        End Try

    End Sub
    ''' <summary>
    ''' Returns True after a successful save, or when no save was needed. It returns False when
    ''' validation errors or the EBT pricing check block the save; in that case the reason is shown
    ''' in a message box.
    ''' </summary>
    Protected Overrides Function Save() As Boolean
        Dim bRetVal As Boolean = True
        Try
            LockMouse()
            View.SetFocus()

            ' Stored before any checks, so state holds the in-memory edits even when the save is
            ' refused.
            WorkItem.State("FoodDatasetEntity") = _foodDatasetEntity
            Dim strInfoMsg As String = String.Empty

            ' For EBT only, InitializeAutomaticUpdates fills NewUPCNoPGPricingTbl. Any entries
            ' there turn into information message 30023, which stops the save.
            If StateFoodDeliveryType = "EBT" Then
                _foodDatasetEntity.InitializeAutomaticUpdates(FoodPricingStateType)

                If _foodDatasetEntity.NewUPCNoPGPricingTbl.Count > 0 Then
                    Dim counter As Integer = 0
                    Dim listNewUpcNoPGPric As String = String.Empty
                    ' Builds a readable list: the first value stands alone, the last is joined
                    ' with " and ", and the rest with ", ". Values A, B, C give "A, B and C". A
                    ' single value matches Case 1 first and gives "A".
                    For Each keyValue As DictionaryEntry In _foodDatasetEntity.NewUPCNoPGPricingTbl
                        counter += 1
                        Select Case counter

                            Case 1
                                listNewUpcNoPGPric = CStr(keyValue.Value)
                            Case _foodDatasetEntity.NewUPCNoPGPricingTbl.Count
                                listNewUpcNoPGPric = listNewUpcNoPGPric & " and " & CStr(keyValue.Value)
                            Case Else
                                listNewUpcNoPGPric = listNewUpcNoPGPric & ", " & CStr(keyValue.Value)
                        End Select
                    Next
                    Dim errorMsg = WorkItem.Services.Get(Of IErrorMessageService)(True).GetErrorMessage(30023)
                    errorMsg.PublicErrorDc = String.Format(errorMsg.PublicErrorDc, listNewUpcNoPGPric)
                    strInfoMsg = errorMsg.PublicErrorDc & ControlChars.NewLine

                End If

            End If

            ' Saving proceeds only when there are no validation errors and no information message.
            If _strErrorMsg Is Nothing OrElse _strErrorMsg.Length <= 0 Then
                If String.IsNullOrEmpty(strInfoMsg) Then
                    ' Captured before the entity is replaced, so the view can rebind to the same
                    ' category ID afterwards.
                    Dim currCategory As cFoodCategory = View.CurrentBoundItem
                    DisplayStatus("Saving Food Changes...")
                    ' When no save is needed nothing is sent to the service, but the view still
                    ' rebinds and turns read-only.
                    If _foodDatasetEntity.CheckIfSaveNeeded Then
                        ' Both calls act on the client entity before translation, so their effects
                        ' are part of what SaveFoods receives.
                        _foodDatasetEntity.HasDetailProductOrDPPeerGroupChanged(EBTDeliveryType)
                        _foodDatasetEntity.RemoveUnchanged()
                        ' The translators are removed in Finally, so they never stay registered on
                        ' the shared translator service, even if SaveFoods throws.
                        Dim translators = RegisterTranslators()
                        Try
                        Dim result = _foodManagementService.SaveFoods(_translator.Translate(Of FoodDatasetEntity)(_foodDatasetEntity))
                        ' A returned dataset becomes the new client entity. If the service returns
                        ' Nothing, the full dataset is reloaded with GetFoods. The returned
                        ' service dataset is disposed after translation.
                        If result IsNot Nothing Then
                            _foodDatasetEntity = _translator.Translate(Of cFoodDatasetEntity)(result)
                        Else
                            _foodDatasetEntity = _translator.Translate(Of cFoodDatasetEntity)(_foodManagementService.GetFoods)
                        End If
                        If result IsNot Nothing Then
                            result.Dispose()
                        End If
                        result = Nothing
                        Finally
                        RemoveTranslators(translators)
                        End Try
                        ' After saving, the food rule cache is updated and the fresh entity
                        ' replaces the one in state.
                        _cacheConfigService.UpdateFoodRule()
                        WorkItem.State("FoodDatasetEntity") = _foodDatasetEntity
                    End If
                    If Not currCategory Is Nothing Then
                        View.BindData(currCategory.ID)
                    Else
                        View.BindData()
                    End If
                    ClearWarningMessages()
                    View.MakeReadOnly(True)
                    DisplayStatus("Ready")
                    Return True
                End If
            End If
            ' Reached when errors or an information message block the save. Validation text comes
            ' first, then the information message, and Save returns False.
            Dim errorMessages As String
            If _strErrorMsg Is Nothing OrElse _strErrorMsg.Length <= 0 Then
                errorMessages = strInfoMsg
            Else
                errorMessages = _strErrorMsg.ToString & strInfoMsg
            End If
            MessageBox.Show(errorMessages, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            bRetVal = False
        Finally
            UnLockMouse()
        End Try
        Return bRetVal
    End Function
    ''' <summary>
    ''' Called when the view is asked to close. A True result allows the close, and False keeps the
    ''' view open.
    ''' </summary>
    Protected Function CheckAndSave() As Boolean
        'Force a validation on all the user controls before Saving
        View.SetFocus()
        Dim retval As Boolean = True

        WorkItem.State("FoodDatasetEntity") = _foodDatasetEntity
        ' When moving within the food module there is no prompt: the result depends only on
        ' pending validation errors, which are shown if present. Otherwise, unsaved changes prompt
        ' message 9041. Yes saves, No clears messages and allows the close, and Cancel reselects
        ' the category node and refuses.
        If _foodModuleSelected = True Then
            retval = (_strErrorMsg Is Nothing OrElse _strErrorMsg.Length <= 0)
            'Display message after validating had an error.
            If retval = False Then
                MessageBox.Show(_strErrorMsg.ToString(), "Save Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Else
            If _foodDatasetEntity.HasChanges() Then
                Select Case MessageBox.Show(WorkItem.Services.Get(Of IErrorMessageService)(True).GetErrorMessage(9041).PublicErrorDc, "Save Confirmation", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                    Case DialogResult.Yes
                        retval = Save()
                    Case DialogResult.No
                        RaiseEvent SendMessages(Me, New EventArgs(Of ClientList(Of cErrorMessage))(New ClientList(Of cErrorMessage)))
                        retval = True
                    Case DialogResult.Cancel
                        Dim eventArgs As New EventArgs(Of String)
                        eventArgs.Data = "nodeCategory"
                        RaiseEvent SelectTreeNodeByName(Me, eventArgs)
                        retval = False
                End Select
            Else
                retval = True
            End If
        End If

        ' On success within the module, navigator positions are saved and the dataset stays in
        ' state. When leaving the module, both entries are removed, so the next open reloads from
        ' the service and any unsaved changes are dropped.
        If retval = True Then
            If _foodModuleSelected = True Then
                WriteStateVariables()
            Else
                WorkItem.State.Remove("FoodDatasetEntity")
                WorkItem.State.Remove("NavigatorPositions")
            End If

        End If
        _foodModuleSelected = False

        Return retval

    End Function
    ''' <summary>
    ''' Lets the view run its own close preparation after the base presenter's.
    ''' </summary>
    Protected Overrides Sub PrepareToClose()
        MyBase.PrepareToClose()
        View.PrepareToClose()
    End Sub
    ''' <summary>
    ''' Teardown order: close the view, drop the dataset, remove the save task and system message,
    ''' dispose the view if it is disposable, then dispose this presenter.
    ''' </summary>
    Public Sub OnCloseView()

        ' Close the view
        CloseView()
        _foodDatasetEntity = Nothing
        RemoveSaveTask()
        RemoveSystemMessage()
        If TypeOf View Is IDisposable Then
            DirectCast(View, IDisposable).Dispose()
        End If
        Dispose()

    End Sub
    ''' <summary>
    ''' e.Data carries the result back to the publisher of the close event. False means closing was
    ''' refused and the view stays open.
    ''' </summary>
    Private Sub CloseMyView(ByVal e As EventArgs(Of Boolean))

        e.Data = CheckAndSave()
        If e.Data = True Then

            'Fire the close view event, that fires the context event 
            OnCloseView()

        End If
    End Sub
    ''' <summary>
    ''' Both "CloseYourView" and "Close" run the same check-and-close logic on the UI thread.
    ''' </summary>
    <EventSubscription("CloseYourView", Thread:=ThreadOption.UserInterface)> _
       Public Sub OnCloseMyView(ByVal sender As Object, ByVal e As EventArgs(Of Boolean))

        CloseMyView(e)

    End Sub

    <EventSubscription("Close", Thread:=ThreadOption.UserInterface)> _
        Public Sub OnClose(ByVal sender As Object, ByVal e As EventArgs(Of Boolean))

        CloseMyView(e)

    End Sub
    ''' <summary>
    ''' Marks the next close as a move within the food module, which skips the save prompt in
    ''' CheckAndSave.
    ''' </summary>
    <EventSubscription("Food Node Selected", Thread:=ThreadOption.UserInterface)> _
    Public Sub SetFoodModuleSelected(ByVal sender As Object, ByVal e As EventArgs)
        _foodModuleSelected = True
    End Sub
#End Region
    ''' <summary>
    ''' New category; when DefaultEndDate yields a value, both end date fields are prefilled with
    ''' it.
    ''' </summary>
    Friend Function CreateFoodCategory() As cFoodCategory
        Dim foodCategory As cFoodCategory = New cFoodCategory(True)
        If DefaultEndDate.HasValue Then
            foodCategory.EndDtDate = DefaultEndDate.Value
            foodCategory.EndDt = DefaultEndDate.Value
        End If
        Return foodCategory
    End Function
    ''' <summary>
    ''' Runs Enterprise Library validation on the item. Each result's Message is parsed as an error
    ''' number, and that error's text is formatted with the result's parameters. _strErrorMsg is
    ''' reset first, so it reflects only this item. Returns True when no blocking message was added.
    ''' Message 32012 is sent for display but is not added to _strErrorMsg, so it does not block.
    ''' </summary>
    Friend Function Validate(ByVal item As cFoodCategory, ByRef allItems As ClientList(Of cFoodCategory)) As Boolean
        Dim results = Validation.Validate(item)
        Dim errSvc As IErrorMessageService = WorkItem.Services.Get(Of IErrorMessageService)(True)
        Dim lstErrorMessages As New ClientList(Of cErrorMessage)
        If _strErrorMsg Is Nothing Then
            _strErrorMsg = New StringBuilder()
        Else
            _strErrorMsg.Length = 0
        End If
        For Each vItem As WICValidationResult In results
            Dim errMsg As cErrorMessage = errSvc.GetErrorMessage(Convert.ToInt32(vItem.Message))
            errMsg.PublicErrorDc = String.Format(errMsg.PublicErrorDc, vItem.Parameters)
            _strErrorMsg.AppendLine(errMsg.PublicErrorDc)
            lstErrorMessages.Add(errMsg)
        Next
        ' The date-range checks run only when both the effective date and the end date are set.
        If item.EffectiveDate IsNot Nothing AndAlso item.EndDate IsNot Nothing Then
            Dim subCategoryList As IEnumerable(Of cProduct) = Nothing
            Dim catList As IEnumerable(Of cFoodCategory) = Nothing
            ' Keeps products whose effective and end dates both lie inside the category's range.
            ' For a category spanning day 1 to day 30, a product from day 5 to day 20 counts, but
            ' one from day 5 to day 40 does not. If none count, message 32012 is added.
            subCategoryList = item.cProductList.Where(Function(prod As cProduct) (prod.EffectiveDate.HasValue AndAlso prod.EffectiveDate.Value.Date >= item.EffectiveDate.Value.Date AndAlso prod.EndDate.HasValue AndAlso prod.EndDate.Value.Date <= item.EndDate.Value.Date))
            If subCategoryList Is Nothing OrElse subCategoryList.Count = 0 Then
                Dim errMsg As cErrorMessage = errSvc.GetErrorMessage(32012)
                errMsg.PublicErrorDc = String.Format(errMsg.PublicErrorDc, "Subcategory", "Category - " & item.Name & " effective date")
                lstErrorMessages.Add(errMsg)
            End If
            If allItems IsNot Nothing AndAlso allItems.Count > 0 Then
                ' Selects categories that overlap the item. A category matches if it lies inside
                ' the item's range, if its range contains the item's end date, or if its range
                ' contains the item's effective date. For an item spanning day 10 to day 20, a
                ' category from day 15 to day 25 matches and one from day 1 to day 12 matches, but
                ' one from day 21 to day 30 does not.
                catList = allItems.Where(Function(ctgry As cFoodCategory) (ctgry.EffectiveDate.HasValue AndAlso ctgry.EndDate.HasValue AndAlso ((ctgry.EffectiveDate.Value.Date >= item.EffectiveDate.Value.Date AndAlso ctgry.EndDate.Value.Date <= item.EndDate.Value.Date) OrElse Not (ctgry.EffectiveDate.Value.Date > item.EndDate.Value.Date OrElse ctgry.EndDate.Value.Date < item.EndDate.Value.Date) OrElse (ctgry.EndDate.Value.Date >= item.EffectiveDate.Value.Date AndAlso ctgry.EffectiveDate.Value.Date <= item.EffectiveDate.Value.Date))))
                If catList IsNot Nothing Then
                    ' An overlapping category with a different ID and the same name, ignoring case
                    ' and surrounding spaces, is a duplicate (message 9034).
                    Dim categoryTest As cFoodCategory = catList.FirstOrDefault(Function(category As cFoodCategory) category.ID <> item.ID AndAlso String.Compare(category.Name.Trim, item.Name.Trim, True) = 0)
                    If categoryTest IsNot Nothing Then
                        Dim errMsg As cErrorMessage = errSvc.GetErrorMessage(9034)
                        errMsg.PublicErrorDc = String.Format(errMsg.PublicErrorDc, "Category " & item.Name, item.EffectiveDate.Value.Date.ToString("MM/dd/yyyy"), item.EndDate.Value.Date.ToString("MM/dd/yyyy"))
                        lstErrorMessages.Add(errMsg)
                        _strErrorMsg.AppendLine(errMsg.PublicErrorDc)
                    End If
                    ' A matching category number is checked separately, so a single item can
                    ' report both duplicate messages.
                    Dim categoryNumTest As cFoodCategory = catList.FirstOrDefault(Function(category As cFoodCategory) category.ID <> item.ID AndAlso category.CategoryNr = item.CategoryNr)
                    If categoryNumTest IsNot Nothing Then
                        Dim errMsg As cErrorMessage = errSvc.GetErrorMessage(9034)
                        errMsg.PublicErrorDc = String.Format(errMsg.PublicErrorDc, "Category " & item.DisplayCategoryNr, item.EffectiveDate.Value.Date.ToString("MM/dd/yyyy"), item.EndDate.Value.Date.ToString("MM/dd/yyyy"))
                        lstErrorMessages.Add(errMsg)
                        _strErrorMsg.AppendLine(errMsg.PublicErrorDc)
                    End If
                End If
            End If

        End If
        ' Raised on every call, so an empty list clears messages left from an earlier validation.
        RaiseEvent SendMessages(Me, New EventArgs(Of ClientList(Of cErrorMessage))(lstErrorMessages))
        Return (_strErrorMsg.Length = 0)
    End Function
    ''' <summary>
    ''' Shows message 9045 with displayValue filled in, and returns True only when the user clicks
    ''' Yes.
    ''' </summary>
    Public Function ConfirmDeletion(ByVal displayValue As String) As Boolean
        Dim errMsg As cErrorMessage = WorkItem.Services.Get(Of IErrorMessageService)().GetErrorMessage(9045)
        errMsg.PublicErrorDc = String.Format(errMsg.PublicErrorDc, displayValue)
        Return MessageBox.Show(errMsg.PublicErrorDc, "Delete Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question).Equals(DialogResult.Yes)
    End Function
    ''' <summary>
    ''' The new empty builder makes Save and CheckAndSave treat validation as passed. The empty list
    ''' clears the displayed messages.
    ''' </summary>
    Public Sub ClearWarningMessages()
        Dim lstErrorMessages As New ClientList(Of cErrorMessage)
        _strErrorMsg = New StringBuilder
        RaiseEvent SendMessages(Me, New EventArgs(Of ClientList(Of cErrorMessage))(lstErrorMessages))
    End Sub


    ''' <summary>
    ''' Each translator is registered on the shared service and also kept in the returned list, so
    ''' RemoveTranslators can remove exactly these. The dataset translators take the session ID. The
    ''' entity translators take the staff ID (stfpId) and user names. The host file record
    ''' translators take no arguments. The file trace translators are added only for EBT.
    ''' </summary>
    Private Function RegisterTranslators() As List(Of IEntityTranslator)
        Dim loginServ As ILoginService = Me.WorkItem.Services.Get(Of ILoginService)(True)
        Dim stfpId As Guid = loginServ.GetStfpID()
        Dim sessionId As Guid = loginServ.GetSessionID()
        Dim userNames As Dictionary(Of Guid, String) = loginServ.GetUserNames()

        Dim translators As List(Of IEntityTranslator) = New List(Of IEntityTranslator)
        Dim theTranslatorService As IEntityTranslatorService = Me.WorkItem.Services.Get(Of IEntityTranslatorService)(True)
        Dim theTranslator As IEntityTranslator = New FoodDatasetTranslator(sessionId)
        translators.Add(theTranslator)
        theTranslatorService.RegisterEntityTranslator(theTranslator)

        theTranslator = New FoodCategoryTranslator(stfpId, userNames)
        translators.Add(theTranslator)
        theTranslatorService.RegisterEntityTranslator(theTranslator)

        theTranslator = New ManufacturerTranslator(stfpId, userNames)
        translators.Add(theTranslator)
        theTranslatorService.RegisterEntityTranslator(theTranslator)

        theTranslator = New ContainerPeerGroupTranslator(stfpId, userNames)
        translators.Add(theTranslator)
        theTranslatorService.RegisterEntityTranslator(theTranslator)

        theTranslator = New DetailProductPeerGroupTranslator(stfpId, userNames)
        translators.Add(theTranslator)
        theTranslatorService.RegisterEntityTranslator(theTranslator)

        theTranslator = New DetailProductAPLTypeTranslator(stfpId, userNames)
        translators.Add(theTranslator)
        theTranslatorService.RegisterEntityTranslator(theTranslator)

        theTranslator = New DetailProductTranslator(stfpId, userNames)
        translators.Add(theTranslator)
        theTranslatorService.RegisterEntityTranslator(theTranslator)

        theTranslator = New ProdContainerTranslator(stfpId, userNames)
        translators.Add(theTranslator)
        theTranslatorService.RegisterEntityTranslator(theTranslator)

        theTranslator = New ProductTranslator(stfpId, userNames)
        translators.Add(theTranslator)
        theTranslatorService.RegisterEntityTranslator(theTranslator)

        theTranslator = New PeerGroupTranslator(stfpId, userNames)
        translators.Add(theTranslator)
        theTranslatorService.RegisterEntityTranslator(theTranslator)

        'For Host file upload.
        theTranslator = New UPCDetailHostFileRecordTranslator()
        translators.Add(theTranslator)
        theTranslatorService.RegisterEntityTranslator(theTranslator)
        theTranslator = New UPCPricingHostFileRecordTranslator()
        translators.Add(theTranslator)
        theTranslatorService.RegisterEntityTranslator(theTranslator)

        If StateFoodDeliveryType = "EBT" Then
            theTranslator = New FileTraceDatasetTranslator(sessionId)
            translators.Add(theTranslator)
            theTranslatorService.RegisterEntityTranslator(theTranslator)
            theTranslator = New FileTraceTranslator(stfpId, userNames)
            translators.Add(theTranslator)
            theTranslatorService.RegisterEntityTranslator(theTranslator)
        End If


        Return translators
    End Function
    Private Sub RemoveTranslators(ByVal translators As List(Of IEntityTranslator))

        Dim theTranslatorService As IEntityTranslatorService = Me.WorkItem.Services.Get(Of IEntityTranslatorService)(True)

        For Each thetranslator As IEntityTranslator In translators
            theTranslatorService.RemoveEntityTranslator(thetranslator)
            thetranslator = Nothing
        Next

    End Sub
    ''' <summary>
    ''' Reuses the dataset from state if present. Otherwise it loads one from the service,
    ''' translates it and disposes the service copy. The saved positions must hold four entries in
    ''' the order WriteStateVariables writes them: category, subcategory, container, product detail.
    ''' </summary>
    Private Sub GetStateVariables()
        Dim obj As Object = WorkItem.State("FoodDatasetEntity")
        If obj Is Nothing Then
            DisplayStatus("Loading Food ....")
            Dim datasetEntity As FoodDatasetEntity = _foodManagementService.GetFoods
            Dim translators = RegisterTranslators()
            Try
            _foodDatasetEntity = _translator.Translate(Of cFoodDatasetEntity)(datasetEntity)
            datasetEntity.Dispose()
            datasetEntity = Nothing
            Finally
            RemoveTranslators(translators)
            End Try
            WorkItem.State("FoodDatasetEntity") = _foodDatasetEntity
            DisplayStatus("Ready")
        Else
            _foodDatasetEntity = DirectCast(obj, cFoodDatasetEntity)
        End If

        Dim navigatorPositions As Object = WorkItem.State("NavigatorPositions")
        If navigatorPositions IsNot Nothing Then
            Dim positions As List(Of Integer) = DirectCast(navigatorPositions, List(Of Integer))
            _recStartPosCategory = positions(0)
            _recStartPosSubcategory = positions(1)
            _recStartPosContainer = positions(2)
            _recStartPosProdDtl = positions(3)
            ' The current category position starts at the restored value, so closing without
            ' moving keeps the lower-level positions.
            _recPosCategory = positions(0)
        End If
    End Sub
    ''' <summary>
    ''' If the user is still on the starting category, the lower-level positions are kept; otherwise
    ''' they reset to 0. Starting at category 3 with subcategory 2 and ending on category 5 writes
    ''' [5,0,0,0]; staying on 3 writes [3,2,…].
    ''' </summary>
    Private Sub WriteStateVariables()
        Dim recPosCategory As Integer = _recPosCategory
        Dim recPosSubcategory As Integer
        Dim recPosContainer As Integer
        Dim recPosProdDtl As Integer

        If recPosCategory = _recStartPosCategory Then
            recPosSubcategory = _recStartPosSubcategory
            recPosContainer = _recStartPosContainer
            recPosProdDtl = _recStartPosProdDtl
        Else
            recPosSubcategory = 0
            recPosContainer = 0
            recPosProdDtl = 0
        End If

        Dim navigatorPositions As New List(Of Integer)
        navigatorPositions.Add(recPosCategory)
        navigatorPositions.Add(recPosSubcategory)
        navigatorPositions.Add(recPosContainer)
        navigatorPositions.Add(recPosProdDtl)

        WorkItem.State("NavigatorPositions") = navigatorPositions
    End Sub
#Region "User Services"
    ''' <summary>
    ''' Returns the security service's permission for the given view name.
    ''' </summary>
    Friend Function SetSecurity(ByVal viewName As String) As IUnitAccess
        Dim service = WorkItem.Services.Get(Of ISecurityService)(True)
        Return service.GetUnitPermission(viewName)
    End Function
    ''' <summary>
    ''' Publishes the text on the global "StatusUpdate" topic. Application.DoEvents processes
    ''' pending messages, so the status can be drawn before the blocking load or save that follows.
    ''' </summary>
    Private Sub DisplayStatus(ByVal statusMessage As String)
        WorkItem.RootWorkItem.EventTopics("StatusUpdate").Fire(Me, New EventArgs(Of String)(statusMessage), Nothing, PublicationScope.Global)
        Application.DoEvents()
    End Sub


#End Region
End Class
End Namespace
