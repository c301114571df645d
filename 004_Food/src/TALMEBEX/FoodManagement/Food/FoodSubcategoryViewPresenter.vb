' Presents and saves the food subcategory screen. It loads the shared food dataset from work item
' state or from the food management service, binds it to the view at stored tree positions,
' validates subcategories and their containers, and saves the whole dataset tree through the
' service. Entity translators are registered only around each conversion between the client entity
' and the service dataset, and are removed afterwards. Validation fills _strErrorMsg with blocking
' messages and publishes every message through SendMessages; Save and CheckAndSave refuse to go on
' while that buffer holds text. The delivery type read from system parameters switches the
' EBT-only behavior throughout, and closing either writes or clears the dataset and navigator
' positions in state, depending on whether the food module node was selected.
Imports System.Text
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports TALMEBEX.CacheConfigController.Interface.Services
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.CodeController.Interface.Services
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.Services
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports TALMEBEX.FoodManagement.Food.EntityTranslators
Imports TALMEBEX.FoodManagementProxyService
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.WICExtensions
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.SecurityController.Interface.Services
Imports TALMEBEX.Services.FoodManagement.BusinessObjects
Imports TALMEBEX.SystemParameterController.Interface.BusinessEntities
Imports TALMEBEX.SystemParameterController.Interface.Services

Namespace TALMEBEX.FoodManagement.Food
	''' <summary>
	''' Most lookups used for binding are recomputed on each access from the code service or the
	''' system parameters. The exceptions are the two delivery types, the pricing type, the
	''' direct-ship flag and the default indexer's code list, which are cached in fields after their
	''' first load.
	''' </summary>
	Public Class FoodSubcategoryViewPresenter
        Inherits Presenter(Of IFoodSubcategoryView)

#Region "Instance Variables"

        ''' <summary>
        ''' Client-side food dataset the view binds to. It is taken from or stored into
        ''' WorkItem.State "FoodDatasetEntity", so other views share the same instance, and it is
        ''' replaced by a freshly translated instance after each save.
        ''' </summary>
        Private _foodDatasetEntity As cFoodDatasetEntity
        Private _foodManagementService As IFoodManagementProxyService
        Private _errorService As IErrorMessageService
        Private _translator As IEntityTranslatorService
        ''' <summary>
        ''' Holds only the blocking validation messages from the latest ValidateSubctg or
        ''' ValidateSubctgContainer call. It stays Nothing until the first validation, and Save and
        ''' CheckAndSave treat Nothing or empty as valid.
        ''' </summary>
        Private _strErrorMsg As StringBuilder
        Private _codeService As ICodeService
        Private _systemParmService As ISystemParameterService
        Private _cacheConfigService As ICacheConfigService
        ''' <summary>
        ''' Set by the "Food Node Selected" event and reset at the end of every CheckAndSave. While
        ''' it is set, closing checks only validation errors and keeps the dataset and positions in
        ''' state instead of prompting to save.
        ''' </summary>
        Private _foodModuleSelected As Boolean
        ''' <summary>
        ''' Lazy cache for DirectShipFoodItems; an empty string means not loaded yet.
        ''' </summary>
        Private _directShipFoodItems As String = String.Empty

        ''' <summary>
        ''' Start positions are the indexes restored from state when the view opens: category and
        ''' subcategory indexes in the tree, plus container and product detail indexes used by the
        ''' EBT screens. WriteStateVariables compares them with the current positions.
        ''' </summary>
        Private _recStartPosCategory As Integer = 0
        Private _recStartPosSubcategory As Integer = 0
        Private _recStartPosContainer As Integer = 0
        Private _recStartPosProdDtl As Integer = 0
        ''' <summary>
        ''' Current category and subcategory indexes. They start equal to the restored start
        ''' positions and are moved by UpdateNavigatorPositions after a save, or through the Friend
        ''' properties below.
        ''' </summary>
        Private _recPosCategory As Integer = 0
        Private _recPosSubcategory As Integer = 0
        ''' <summary>
        ''' Container to jump to on open, read once from root state in EBT mode; Guid.Empty means no
        ''' jump.
        ''' </summary>
        Private _inContainerID As Guid = Guid.Empty
        ''' <summary>
        ''' Lazy caches for the two delivery-method parameters. A blank value counts as not loaded,
        ''' so a blank parameter is fetched again on each read.
        ''' </summary>
        Private _stateFoodDeliveryType As String
        Private _ebtDeliveryType As String = String.Empty
        ''' <summary>
        ''' Lazy cache for the code list read by the default indexer; Nothing means not loaded.
        ''' </summary>
        Private _usdaCodeList As ClientList(Of cCode)
        ''' <summary>
        ''' Lazy cache for FoodPricingStateType; Nothing means not loaded.
        ''' </summary>
        Private _vendorPricingType As String

        
#End Region

#Region "Events"

        '''<summary>
        ''' Event to tell the view to load manufacturer view
        '''</summary>
        <EventPublication("nodeDetails", PublicationScope.Global)> _
        Public Event LoadManufacturerDetail As EventHandler(Of System.EventArgs)

        ''' <summary>
        ''' Raised with a tree node name to move the tree selection, for example back to
        ''' "nodeSubcategory" when the user cancels leaving, or to "nodeDetails" for the
        ''' manufacturer screen.
        ''' </summary>
        <EventPublication("Select Treenode By Name", PublicationScope.Global)> _
        Public Event SelectTreeNodeByName As EventHandler(Of EventArgs(Of String))

        ''' <summary>
        ''' Carries the full list of messages for the message summary; an empty list clears it.
        ''' </summary>
        <EventPublication("ShowMessages", PublicationScope.Global)> _
        Public Event SendMessages As EventHandler(Of EventArgs(Of ClientList(Of cErrorMessage)))

#End Region

#Region "Constructor"

        ''' <summary>
        ''' Both dependencies are injected by the CompositeUI builder; _translator performs every
        ''' conversion between cFoodDatasetEntity and the service FoodDatasetEntity.
        ''' </summary>
        Public Sub New(<ServiceDependency()> ByVal foodmanagementService As IFoodManagementProxyService, <ServiceDependency()> ByVal translator As IEntityTranslatorService)
            _translator = translator
            _foodManagementService = foodmanagementService
        End Sub

#End Region

#Region "Services"

        ''' <summary>
        ''' Setter-injected. Every code list property below calls this service on each read, so it
        ''' must be set before the view binds.
        ''' </summary>
        <ServiceDependency()> _
        Public WriteOnly Property CodeService() As ICodeService
            Set(ByVal value As ICodeService)
                _codeService = value
            End Set
        End Property

        ''' <summary>
        ''' Setter-injected source of all system parameters read by the properties below.
        ''' </summary>
        <ServiceDependency()> _
        Public WriteOnly Property SystemParmService() As ISystemParameterService
            Set(ByVal value As ISystemParameterService)
                _systemParmService = value
            End Set
        End Property

        ''' <summary>
        ''' Setter-injected; Save calls UpdateFoodRule on it only after a save that actually sent
        ''' changes.
        ''' </summary>
        <ServiceDependency()> _
        Public WriteOnly Property CacheConfigService() As ICacheConfigService
            Set(ByVal value As ICacheConfigService)
                _cacheConfigService = value
            End Set
        End Property
#End Region

#Region "Property"

        ''' <summary>
        ''' Returns the current dataset. The instance is replaced after a successful save, so
        ''' callers should read this property again rather than keep an old reference.
        ''' </summary>
        Public ReadOnly Property Data() As cFoodDatasetEntity
            Get
                Return _foodDatasetEntity
            End Get
        End Property

        ''' <summary>
        ''' Fetched from the code service on every access; it is not cached in this class.
        ''' </summary>
        Public ReadOnly Property UOMCodes() As ClientList(Of cCode)
            Get
                Return _codeService.GetCodeList(8, True).cCodeList
            End Get
        End Property

        ''' <summary>
        ''' Builds a new list on each read. A Status = A filter table and an empty result list are
        ''' passed to FindIntheList, which fills the result from UOMCodes. The other Active
        ''' properties follow the same pattern over their own source lists.
        ''' </summary>
        Friend ReadOnly Property ActiveUOMCodes() As ClientList(Of cCode)
            Get
                Dim result As New ClientList(Of cCode)
                Dim filterTable As New Hashtable
                filterTable.Add("Status", "A")
                UOMCodes.FindIntheList(filterTable, result)
                Return result
            End Get
        End Property

        Public ReadOnly Property FormulaTypeCodes() As ClientList(Of cCode)
            Get
                Return _codeService.GetCodeList(7, True).cCodeList
            End Get
        End Property

        Public ReadOnly Property ActiveFormulaTypeCodes() As ClientList(Of cCode)
            Get
                Dim result As New ClientList(Of cCode)
                Dim filterTable As New Hashtable
                filterTable.Add("Status", "A")
                FormulaTypeCodes.FindIntheList(filterTable, result)
                Return result
            End Get
        End Property

        ''' <summary>
        ''' Returns a new list headed by a blank manufacturer with Guid.Empty and status A, followed
        ''' by the dataset's manufacturers, so a bound control can show no selection. The blank
        ''' entry's status A keeps it in ActiveManufacturers too.
        ''' </summary>
        Public ReadOnly Property Manufacturers() As ClientList(Of cManufacturer)
            Get
                Dim list As New ClientList(Of cManufacturer)
                ' adding an empty item to allow data binding
                Dim aItem As New cManufacturer
                With aItem
                    .ID = Guid.Empty
                    .Name = String.Empty
                    .Status = "A"
                End With

                list.Add(aItem)

                For Each item As cManufacturer In _foodDatasetEntity.cManufacturerList
                    list.Add(item)
                Next

                Return list
            End Get
        End Property

        Public ReadOnly Property ActiveManufacturers() As ClientList(Of cManufacturer)
            Get
                Dim result As New ClientList(Of cManufacturer)
                Dim filterTable As New Hashtable
                filterTable.Add("Status", "A")
                Manufacturers.FindIntheList(filterTable, result)
                Return result
            End Get
        End Property

        ''' <summary>
        ''' Returns a list of container size codes
        ''' </summary>
        Friend ReadOnly Property ContainerSizeCodes() As ClientList(Of cCode)
            Get
                Return _codeService.GetCodeList(46, True).cCodeList
            End Get
        End Property

        Friend ReadOnly Property ActiveContainerSizeCodes() As ClientList(Of cCode)
            Get
                Dim result As New ClientList(Of cCode)
                Dim filterTable As New Hashtable
                filterTable.Add("Status", "A")
                ContainerSizeCodes.FindIntheList(filterTable, result)
                Return result
            End Get
        End Property

        ''' <summary>
        ''' Default indexer. It loads the code list once into _usdaCodeList, then returns the LongDc
        ''' of the first entry whose AssignedCd equals the given code, ignoring case. If nothing
        ''' matches or the list is empty, the text "Not Found" is returned. An empty list stays
        ''' cached and is not fetched again.
        ''' </summary>
        Friend Default ReadOnly Property USDAContainerSizeCodes(ByVal containerSizeCd As String) As String
            Get
                Dim filteredRows As IEnumerable(Of cCode)
                Dim longDescr As String = "Not Found"

                If (_usdaCodeList Is Nothing) Then
                    _usdaCodeList = _codeService.GetCodeList(186, True).cCodeList
                End If

                If (_usdaCodeList IsNot Nothing) Then
                    If (_usdaCodeList.Count > 0) Then
                        ' The query is deferred, so Count and the index below each run it over the
                        ' list.
                        filteredRows = From Item As cCode In _usdaCodeList Where Item.AssignedCd.Equals(containerSizeCd, StringComparison.CurrentCultureIgnoreCase)
                        If (filteredRows IsNot Nothing) Then
                            If (filteredRows.Count > 0) Then
                                longDescr = filteredRows(0).LongDc
                            End If
                        End If
                    End If
                End If
                Return longDescr
            End Get
        End Property

        Friend ReadOnly Property IssuanceLevelCodes() As ClientList(Of cCode)
            Get
                Return _codeService.GetCodeList(170, True).cCodeList
            End Get
        End Property

        Friend ReadOnly Property ActiveIssuanceLevelCodes() As ClientList(Of cCode)
            Get
                Dim result As New ClientList(Of cCode)
                Dim filterTable As New Hashtable
                filterTable.Add("Status", "A")
                IssuanceLevelCodes.FindIntheList(filterTable, result)
                Return result
            End Get
        End Property

        ''' <summary>
        ''' Reads "System.FoodBenefitDeliveryMethod" once and caches it. Code throughout this class
        ''' compares the result with "EBT" to switch the EBT-only behavior.
        ''' </summary>
        Public ReadOnly Property StateFoodDeliveryType() As String
            Get
                Dim sysParm As cSystemParameter
                If String.IsNullOrWhiteSpace(_stateFoodDeliveryType) = True Then
                    sysParm = _systemParmService.GetSystemParameter("System.FoodBenefitDeliveryMethod")
                    _stateFoodDeliveryType = sysParm.CharacterValue
                End If
                Return _stateFoodDeliveryType
            End Get
        End Property

        Friend ReadOnly Property EBTDeliveryType() As String
            Get
                Dim sysParm As cSystemParameter
                If String.IsNullOrWhiteSpace(_ebtDeliveryType) Then
                    sysParm = _systemParmService.GetSystemParameter("EBT.EBTDeliveryMethod")
                    _ebtDeliveryType = sysParm.CharacterValue
                End If
                Return _ebtDeliveryType
            End Get
        End Property

        ''' <summary>
        ''' Not cached: each read of this property and of WIC50PctPeerGroupNbr queries the system
        ''' parameter service, so CreateContainerPeerGroupPricing reads them again for every peer
        ''' group.
        ''' </summary>
        Friend ReadOnly Property DefaultSystemFactor As Decimal
            Get
                Return _systemParmService.GetSystemParameter("Food.DefaultSystemFactor").DecimalValue
            End Get
        End Property

        Friend ReadOnly Property WIC50PctPeerGroupNbr As Integer
            Get
                Return _systemParmService.GetSystemParameter("Vendor.WIC50%PeerGroupNbr").IntegerValue
            End Get
        End Property

		''' <summary>
		''' Starts from AssignCode("SD") and replaces that with the "Vendor.PricingStateType"
		''' character value when the parameter and its value exist. The result is cached once
		''' non-Nothing; CreateContainerPeerGroupPricing compares it with "PCT" and "SD".
		''' </summary>
		Friend ReadOnly Property FoodPricingStateType() As String
            Get
                If (_vendorPricingType Is Nothing) Then
                    _vendorPricingType = TALMEBEX.Infrastructure.Interface.WICExtensions.WICExtensions.AssignCode("SD")
                    Dim sysParm As cSystemParameter
                    sysParm = _systemParmService.GetSystemParameter("Vendor.PricingStateType")
                    If sysParm IsNot Nothing AndAlso sysParm.CharacterValue IsNot Nothing Then
                        _vendorPricingType = sysParm.CharacterValue
                    End If
				End If
				Return _vendorPricingType
			End Get
		End Property

        ''' <summary>
        ''' Returns the parameter's own text when it reads yes after trimming and ignoring case, and
        ''' "No" in every other case, including a missing parameter or a Nothing value. Because both
        ''' outcomes are non-empty, the parameter is read only once.
        ''' </summary>
        Friend ReadOnly Property DirectShipFoodItems() As String
            Get
                If String.IsNullOrEmpty(_directShipFoodItems) Then
                    Dim sysParm As cSystemParameter
                    sysParm = _systemParmService.GetSystemParameter("System.DirectShipFoodItems")

                    If sysParm IsNot Nothing AndAlso sysParm.CharacterValue IsNot Nothing Then
                        _directShipFoodItems = sysParm.CharacterValue
                    Else
                        _directShipFoodItems = "No"
                    End If

                    'Default FoodItem Delivery method to No
                    If sysParm Is Nothing OrElse _directShipFoodItems.Trim.ToLower = "yes" = False Then
                        _directShipFoodItems = "No"     'Dont call a service to find food delivery type is EBT or PBT, taking more time for displaying items.
                    End If
                End If
                Return _directShipFoodItems

            End Get
        End Property

        ''' <summary>
        ''' Index into cFoodCategoryList; WriteStateVariables saves it as the first navigator
        ''' position.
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
        ''' Index into the current category's cProductList; WriteStateVariables saves it as the
        ''' second navigator position.
        ''' </summary>
        Friend Property RecPosSubcategory() As Integer
            Get
                Return _recPosSubcategory
            End Get
            Set(ByVal value As Integer)
                _recPosSubcategory = value
            End Set
        End Property

        ''' <summary>
        ''' The default end date for a new effective item.
        ''' </summary>
        ''' <remarks>
        ''' Attempts to look for the 'Food.DefaultUPCPLUEndDate' in the System Parameter Service. 
        ''' Defaults to a Nullable(Of DateTime) so that the bound control will be null if nothing was returned.
        ''' </remarks>
        Friend ReadOnly Property DefaultEndDate() As Nullable(Of DateTime)
            Get
                ' Computed on each read. The parameter is used only when it parses as a date
                ' strictly after today; an empty, unparsable, past or today's date gives an empty
                ' Nullable.
                Dim defaultValue As New Nullable(Of DateTime)
                Dim outDateValue As DateTime
                Dim parm As cSystemParameter = _systemParmService.GetSystemParameter("Food.DefaultUPCPLUEndDate")

                If (parm IsNot Nothing) AndAlso
                    (Not String.IsNullOrEmpty(parm.CharacterValue)) AndAlso
                    DateTime.TryParse(parm.CharacterValue, outDateValue) AndAlso
                    outDateValue > Today Then

                    ' converting to new nullable to clean up in case of future modifications
                    defaultValue = New Nullable(Of DateTime)(outDateValue)
                End If

                Return defaultValue
            End Get
        End Property
#End Region

#Region " Public Methods "

        ''' <summary>
        ''' Order matters here. GetStateVariables must load _foodDatasetEntity and the saved
        ''' positions before the EBT peer group numbers are filled and before the view binds. The
        ''' mouse is unlocked in Finally even if loading fails.
        ''' </summary>
        Public Overrides Sub OnViewReady()
            MyBase.OnViewReady()

            Try
                LockMouse()

                AddSaveTask("Save", "&Save")

                GetStateVariables()
                
                If (StateFoodDeliveryType = "EBT") Then
                    _foodDatasetEntity.PopulateContainerPeerGroupPGNumbers()
                End If

                ' Without a handed-over container the view binds at the restored positions.
                ' Otherwise GetContainerPositionsForKey is given the container ID and the start
                ' position fields, which are then used for binding.
                If _inContainerID.Equals(Guid.Empty) Then
                    View.BindData(_recStartPosCategory, _recStartPosSubcategory)
                Else
                    _foodDatasetEntity.GetContainerPositionsForKey(_inContainerID, _recStartPosCategory, _recStartPosSubcategory, _recStartPosContainer)
                    View.BindData(_recStartPosCategory, _recStartPosSubcategory)
                End If

                ShowSystemMessage()

            Finally
                UnLockMouse()
            End Try

        End Sub

        ''' <summary>
        ''' Returns True after a save and rebind, or after a rebind when nothing needed saving.
        ''' Returns False after showing the pending validation messages or the EBT pricing warning.
        ''' The warning also blocks the save, because any text in errorMsg skips the save branch.
        ''' </summary>
        Protected Overrides Function Save() As Boolean
            Dim errorMsg As String = String.Empty    'This will hold the string containing the error messages
            Dim bSuccess As Boolean = True

            Try
                LockMouse()

                View.SetFocus()

                'Put the food dataset instance into the state to handle the case where an error occurred in the child view
                'during the save.  In this case, the post save operation should not be performed in the child view, because
                'the parent saves the entire dataset (tree).
                WorkItem.State("FoodDatasetEntity") = _foodDatasetEntity

                ' In EBT mode the dataset first prepares automatic pricing updates with the
                ' pricing state type, and any UPCs left in NewUPCNoPGPricingTbl become warning
                ' text.
                If (StateFoodDeliveryType = "EBT") Then
                    'Initialize automatic update warning if pricing needs updated based on system factor change, pricing change,
                    'or new pricing needed.
                    _foodDatasetEntity.InitializeAutomaticUpdates(FoodPricingStateType)

                    If _foodDatasetEntity.NewUPCNoPGPricingTbl.Count > 0 Then
                        Dim rec As Integer = 0
                        Dim upcCodes As String = String.Empty

                        ' Joins the table values into one phrase: one value gives "A", two give "A
                        ' and B", three give "A, B and C". Case 1 is tested first, so a single
                        ' entry never takes the " and " branch.
                        For Each objValue As Object In _foodDatasetEntity.NewUPCNoPGPricingTbl
                            Dim oneUPC = CType(objValue, DictionaryEntry)
                            rec += 1

                            Select Case rec
                                Case 1
                                    upcCodes = oneUPC.Value
                                Case _foodDatasetEntity.NewUPCNoPGPricingTbl.Count
                                    upcCodes = upcCodes & " and " & oneUPC.Value
                                Case Else
                                    upcCodes = upcCodes & ", " & oneUPC.Value
                            End Select
                        Next

                        ' Message 30023 gets the joined UPC list as its first format argument, and
                        ' the resulting text fills errorMsg.
                        Dim updtWarningErrMsg As cErrorMessage = WorkItem.Services.Get(Of IErrorMessageService)(True).GetErrorMessage(30023)
                        updtWarningErrMsg.PublicErrorDc = String.Format(updtWarningErrMsg.PublicErrorDc, upcCodes)
                        errorMsg = updtWarningErrMsg.PublicErrorDc & vbCrLf
                    End If
                End If

                ' Saving needs both an empty validation buffer and no EBT warning.
                If _strErrorMsg Is Nothing OrElse _strErrorMsg.Length <= 0 Then
                    If String.IsNullOrEmpty(errorMsg) = True Then
                        ' The bound category and item are captured before the save because
                        ' _foodDatasetEntity is replaced with a new instance afterwards. Their IDs
                        ' are later used to find the same records in the new tree.
                        Dim currentCat As cFoodCategory = View.CurrentBoundCategory
                        Dim currentItem As cProduct = View.CurrentBoundItem
                        DisplayStatus("Saving Food Changes...")

                        Dim translators As System.Collections.Generic.List(Of IEntityTranslator)

                        If _foodDatasetEntity.CheckIfSaveNeeded() Then
                            'Check if the food software update is needed before removing the "Unchanged" objects from the object tree.
                            _foodDatasetEntity.HasDetailProductOrDPPeerGroupChanged(EBTDeliveryType)

                            ' Change reporting on the dataset is stopped before RemoveUnchanged
                            ' prunes the tree, which leaves only changed objects for translation
                            ' and sending.
                            StopReportingChanges(_foodDatasetEntity)
                            _foodDatasetEntity.RemoveUnchanged()

                            ' Translators stay registered only while the dataset is translated,
                            ' and are removed in Finally even if SaveFoods throws.
                            translators = RegisterTranslators()
                            Try

                            Dim resultDataSet As FoodDatasetEntity = _foodManagementService.SaveFoods(_translator.Translate(Of FoodDatasetEntity)(_foodDatasetEntity))

                            ' When SaveFoods returns Nothing, the full dataset is read again with
                            ' GetFoods, so the view still gets a fresh tree. The returned service
                            ' dataset is disposed once it has been translated.
                            If resultDataSet IsNot Nothing Then
                                _foodDatasetEntity = _translator.Translate(Of cFoodDatasetEntity)(resultDataSet)
                            Else
                                _foodDatasetEntity = _translator.Translate(Of cFoodDatasetEntity)(_foodManagementService.GetFoods)
                            End If

                            If resultDataSet IsNot Nothing Then
                                resultDataSet.Dispose()
                            End If
                            resultDataSet = Nothing

                            Finally
                            RemoveTranslators(translators)
                            End Try
                            ' Runs only when something was saved, before the refreshed entity is
                            ' put back into state.
                            _cacheConfigService.UpdateFoodRule()

                            'Refresh entity in state for when the view is refreshed
                            WorkItem.State("FoodDatasetEntity") = _foodDatasetEntity
                        End If
                        ' this needs to be here as _foodDatasetEntity is the reference list
                        If currentItem IsNot Nothing Then
                            ' Recomputes the category and subcategory indexes from the captured
                            ' IDs in the new dataset, then rebinds at them. With no current item
                            ' the view binds with its defaults. currentCat.ID is read whenever an
                            ' item was bound.
                            UpdateNavigatorPositions(currentCat.ID, currentItem.ID)
                            View.BindData(_recPosCategory, _recPosSubcategory)
                        Else
                            View.BindData()
                        End If

                        DisplayStatus("Ready")
                        Return True
                    End If
                End If

                ' Error path: the blocking validation messages come first, then the EBT warning,
                ' all in one information box. The Finally block still unlocks the mouse.
                Dim msg As String
                If _strErrorMsg Is Nothing OrElse _strErrorMsg.Length <= 0 Then
                    msg = errorMsg
                Else
                    msg = _strErrorMsg.ToString & errorMsg
                End If
                MessageBox.Show(msg, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                bSuccess = False
            Finally
                UnLockMouse()
            End Try

            Return bSuccess
        End Function

        ''' <summary>
        ''' After a successful save the view is switched to read-only before the base class finishes
        ''' the save.
        ''' </summary>
        Protected Overrides Sub EndSave(ByVal isdone As Boolean)
            If isdone Then
                View.MakeReadOnly(True)
            End If
            MyBase.EndSave(isdone)
        End Sub

        Protected Overrides Sub PrepareToClose()
            MyBase.PrepareToClose()
            View.PrepareToClose()
        End Sub

        ''' <summary>
        ''' Checks for all unsaved changes
        ''' Asks to save if any unsaved changes Are present
        ''' </summary>
        Protected Function CheckAndSave() As Boolean
            View.SetFocus()

            Dim result As Boolean = True
            ' With the food module node selected, leaving is allowed only when no blocking
            ' validation text remains; no save prompt is shown.
            If _foodModuleSelected Then
                result = (_strErrorMsg Is Nothing) OrElse (_strErrorMsg.Length <= 0)

                If result = False Then
                    Dim msg As String
                    msg = _strErrorMsg.ToString
                    MessageBox.Show(msg, "Save Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                ' Otherwise the user is asked to save when the dataset has changes or the bound
                ' item lacks a minimum issuance. Yes saves and passes on Save's result; No clears
                ' the message summary and allows leaving; Cancel reselects the subcategory node
                ' and blocks leaving.
                If _foodDatasetEntity.HasChanges Or (View.CurrentBoundItem IsNot Nothing AndAlso Not View.CurrentBoundItem.MinimumIssuanceAssigned()) Then
                    Dim userResponse As DialogResult = MessageBox.Show(WorkItem.Services.Get(Of IErrorMessageService)(True).GetErrorMessage(9041).PublicErrorDc, "Save Confirmation", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                    Select Case userResponse
                        Case DialogResult.Yes
                            result = Save()
                        Case DialogResult.No
                            'Call method to clean out any unsaved error messages in the message summary control
                            'this needs to be done here before closing the view to tidy things
                            Dim messages As New ClientList(Of cErrorMessage)
                            RaiseEvent SendMessages(Me, New EventArgs(Of ClientList(Of cErrorMessage))(messages))
                            result = True
                        Case DialogResult.Cancel
                            Dim e As New EventArgs(Of String)
                            e.Data = "nodeSubcategory"
                            RaiseEvent SelectTreeNodeByName(Me, e)
                            result = False
                    End Select
                Else
                    result = True
                End If
            End If
            ' On success, the food module path keeps the dataset and records the positions for the
            ' tree to restore. Any other path removes both from state, so the next open reloads
            ' from the service.
            If result = True Then
                If _foodModuleSelected Then
                    'Write to the state variables
                    WriteStateVariables()
                Else
                    WorkItem.State.Remove("FoodDatasetEntity")
                    WorkItem.State.Remove("NavigatorPositions")
                End If
            End If
            ' Reset on every call, so each selection event applies to one close attempt only.
            _foodModuleSelected = False
            Return result
        End Function

        ''' <summary>
        ''' Tears down in order: close the view, drop the dataset reference, remove the save task
        ''' and system message added when the view became ready, dispose the view if it is
        ''' disposable, then dispose this presenter.
        ''' </summary>
        Public Sub OnCloseView()
            CloseView()
            'translator still have the reference to foodDatasetEntity
            _foodDatasetEntity = Nothing

            ' saveTask is initiated in the ViewReady event
            ' when the parent goes back to who ever initialized it.. it's going to stay in
            ' memory.. this merely dispose
            RemoveSaveTask()

            RemoveSystemMessage()

            If TypeOf View Is IDisposable Then
                CType(View, IDisposable).Dispose()
            End If
            Dispose()
        End Sub

        ''' <summary>
        ''' Writes CheckAndSave's answer back into the event arguments, so the publisher knows
        ''' whether closing was allowed; the view is closed only when it was.
        ''' </summary>
        Private Sub CloseMyView(ByVal e As EventArgs(Of Boolean))
            e.Data = CheckAndSave()
            If e.Data Then
                OnCloseView()
            End If
        End Sub

        ''' <summary>
        ''' Both "CloseYourView" and "Close" take the same path on the UI thread.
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
        ''' Marks that the food module node was chosen; the next CheckAndSave reads the flag and
        ''' then clears it.
        ''' </summary>
        <EventSubscription("Food Node Selected", Thread:=ThreadOption.UserInterface)> _
        Public Sub SetFoodModuleSelected(ByVal sender As Object, ByVal e As EventArgs)
            _foodModuleSelected = True
        End Sub

        ''' <summary>
        ''' New products get delivery option "WHOL" outside EBT mode and an empty option in EBT
        ''' mode, and belong to the bound category. They take DefaultEndDate in both end date fields
        ''' when that parameter yields a future date. DefaultEndDate queries the parameter service
        ''' on each of its three reads here.
        ''' </summary>
        Public Function CreateFoodSubcategory() As cProduct
            Dim deliveryOption As String = String.Empty

            If (StateFoodDeliveryType <> "EBT") Then
                deliveryOption = "WHOL"
            End If
            Dim newProduct As New cProduct(True, View.CurrentBoundCategory.ID, deliveryOption)
            If (DefaultEndDate IsNot Nothing) Then
                newProduct.EndDtDate = DefaultEndDate.Value
                newProduct.EndDt = DefaultEndDate.Value
            End If
            Return newProduct
        End Function

        ''' <summary>
        ''' The container's cash value voucher flag is True only when the bound category's
        ''' CashValueVoucherIn has a value and that value is True; an empty value counts as False.
        ''' </summary>
        Friend Function CreateProductContainer(ByVal newProduct As cProduct) As cProdContainer
            Return New cProdContainer(True, newProduct.ID, (View.CurrentBoundCategory.CashValueVoucherIn.HasValue AndAlso View.CurrentBoundCategory.CashValueVoucherIn.Value))
        End Function

        ''' <summary>
        ''' Validates one subcategory and reports whether it has no blocking errors. All messages go
        ''' to the summary through SendMessages, but only those without a MessageBoxType or with
        ''' type 16 are kept in _strErrorMsg and decide the result. A Nothing item clears the buffer
        ''' and returns True without touching the summary.
        ''' </summary>
        Public Function ValidateSubctg(ByVal item As cProduct, ByRef allItems As ClientList(Of cProduct)) As Boolean

            If item Is Nothing Then
                If _strErrorMsg IsNot Nothing Then
                    _strErrorMsg.Length = 0
                End If
                Return True
            End If

            ' The item takes its EBT state, voucher flag and category formula flag from the
            ' current context just before Validation.Validate reads it.
            Dim parentItem As cFoodCategory = View.CurrentBoundCategory
            item.EBTState = (StateFoodDeliveryType = "EBT")
            item.CashValueVoucherIn = If(View.CurrentBoundCategory.CashValueVoucherIn.HasValue, View.CurrentBoundCategory.CashValueVoucherIn.Value, False)
            item.CategoryFormulaIn = View.CurrentBoundCategory.FormulaIn

            Dim ValidationResult As ValidationResults = Validation.Validate(item)
            Dim errorLog As IErrorMessageService = WorkItem.Services.Get(Of IErrorMessageService)(True)
            Dim messages As New ClientList(Of cErrorMessage)
            Dim isFormulaSubcategoryExist As Boolean = False

            ' The buffer is reused across calls and emptied here, so it reflects only this item.
            If _strErrorMsg Is Nothing Then
                _strErrorMsg = New StringBuilder
            Else
                _strErrorMsg.Length = 0
            End If

            Dim msg As cErrorMessage

            For Each MyResult As WICValidationResult In ValidationResult
                ' Each validation result's Message holds an error message number. Convert.ToInt32
                ' turns it into the lookup key, and Parameters fill the placeholders in the text.
                msg = errorLog.GetErrorMessage(Convert.ToInt32(MyResult.Message))
                msg.PublicErrorDc = String.Format(msg.PublicErrorDc, MyResult.Parameters)

                ' Only necessary messages will be shown
                If Not msg.MessageBoxType.HasValue OrElse msg.MessageBoxType.Value = 16 Then
                    _strErrorMsg.AppendLine(msg.PublicErrorDc)
                End If

                messages.Add(msg)
            Next

            ' An assigned subcategory number of 0 is rejected with 30001 when the category is
            ' formula or medical food. Or evaluates both flags, so MedicalFoodIn must have a value
            ' here.
            If item.SubCategoryNr = 0 AndAlso _
                item.SubcategoryAssigned = True Then
                If View.CurrentBoundCategory.FormulaIn Or View.CurrentBoundCategory.MedicalFoodIn.Value Then
                    'Subcategory must be entered when Formula or Medical Formula = Yes; otherwise, it must be set to 0.
                    msg = errorLog.GetErrorMessage(30001)
                    msg.PublicErrorDc = String.Format(msg.PublicErrorDc)
                    messages.Add(msg)
                    _strErrorMsg.AppendLine(msg.PublicErrorDc)
                End If
            End If

            ' Check for the Subcategory effective dates should be within the category effective dates
            If parentItem IsNot Nothing Then
                'Does parent Category have an effective date? If not, is the item Date within that date range?
                If item.EffectiveDate IsNot Nothing _
                    AndAlso parentItem.EffectiveDate IsNot Nothing _
                    AndAlso item.EffectiveDate.Value.Date < parentItem.EffectiveDate.Value.Date Then

                    ' Only the date parts are compared, and both dates must be present. For
                    ' example, an item starting on day 5 under a category starting on day 10 gets
                    ' 9097, with the category date formatted as MM/dd/yyyy.
                    Dim CatEffectivedateError As cErrorMessage = errorLog.GetErrorMessage(9097)
                    CatEffectivedateError.PublicErrorDc = String.Format(CatEffectivedateError.PublicErrorDc _
                                                 , "Subcategory's Effective Date" _
                                                 , "Category's Effective Date " & parentItem.EffectiveDate.Value.ToString("MM/dd/yyyy"))
                    messages.Add(CatEffectivedateError)
                    _strErrorMsg.AppendLine(CatEffectivedateError.PublicErrorDc)
                End If

                'Does parent Category have an end date? If not, is the item date within that date range?
                If item.EndDate IsNot Nothing _
                    AndAlso parentItem.EndDate IsNot Nothing _
                    AndAlso item.EndDate.Value.Date > parentItem.EndDate.Value.Date Then

                    ' Mirror check for end dates: an item ending after the category's end gets
                    ' 9059.
                    Dim CatEnddateError As cErrorMessage = errorLog.GetErrorMessage(9059)

                    CatEnddateError.PublicErrorDc = String.Format(CatEnddateError.PublicErrorDc _
                                                 , "Subcategory's End Date" _
                                                 , "Category's End Date " & parentItem.EndDate.Value.ToString("MM/dd/yyyy"))
                    messages.Add(CatEnddateError)
                    _strErrorMsg.AppendLine(CatEnddateError.PublicErrorDc)
                End If

                ' Check for the existance of the Category actually has Formula subcategories (item.SubcategoryNr = 0) then Food Management system 
                ' does not need to warn again to Vendor.
                isFormulaSubcategoryExist = parentItem.cProductList.FirstOrDefault(Function(listItem As cProduct) (listItem.SubCategoryNr = 0 AndAlso listItem.SubcategoryAssigned)) IsNot Nothing
            End If

            ' Check for the subcategory effective dates should not overlap each other
            ' Need to check if item's effective date is not nothing and item's end date is not nothing then only it will check for items

            If allItems IsNot Nothing AndAlso allItems.Count > 0 Then
                ' Overlap checks run only when the item has both dates; other items missing either
                ' date are never counted as overlapping.
                If item.EffectiveDate IsNot Nothing AndAlso item.EndDate IsNot Nothing Then
                    Dim overlappedItems As IEnumerable(Of cProduct) = Nothing
                    Dim overlappedItem As cProduct = Nothing

                    ' To check for Dupolicate
                    overlappedItems = allItems.Where(Function(subcategory As cProduct) subcategory.EffectiveDate IsNot Nothing AndAlso _
                                                                                         subcategory.EndDate IsNot Nothing AndAlso _
                                                                                         ((subcategory.EffectiveDate.Value.Date >= item.EffectiveDate.Value.Date AndAlso _
                                                                                           subcategory.EndDate.Value.Date <= item.EndDate.Value.Date) OrElse _
                                                                                          (subcategory.EffectiveDate.Value.Date <= item.EndDate.Value.Date AndAlso _
                                                                                           subcategory.EndDate.Value.Date >= item.EndDate.Value.Date) OrElse _
                                                                                          (subcategory.EndDate.Value.Date >= item.EffectiveDate.Value.Date AndAlso _
                                                                                           subcategory.EffectiveDate.Value.Date <= item.EffectiveDate.Value.Date)))
                    ' The filter keeps any item whose inclusive range touches the item's range.
                    ' For an item on days 10 to 20: days 12 to 18 match the first test, 15 to 25
                    ' and 5 to 25 match the second, 5 to 12 the third, and 1 to 10 also the third,
                    ' because a shared day counts. Days 21 to 30 match none.
                    If overlappedItems IsNot Nothing Then
                        ' allItems may contain the item itself, so matches with the same ID are
                        ' excluded. A name match ignores case and surrounding spaces, and only the
                        ' first match yields message 9034.
                        overlappedItem = overlappedItems.FirstOrDefault(Function(SubCategory As cProduct) SubCategory.ID <> item.ID AndAlso String.Compare(SubCategory.Name.Trim, item.Name.Trim, True) = 0)

                        'If overlappedItem ID is not same as the item ID then only must show the error message
                        If overlappedItem IsNot Nothing AndAlso overlappedItem IsNot item Then
                            'Subcategory "Subcategory Name" has overlapping effective dates with Subcategory "Existing Subcategory Number"
                            Dim SameItemerror As cErrorMessage = errorLog.GetErrorMessage(9034)
                            SameItemerror.PublicErrorDc = String.Format(SameItemerror.PublicErrorDc, "Subcategory " + item.Name.Trim(), _
                                                                        item.EffectiveDate.Value.Date.ToString("MM/dd/yyyy"), _
                                                                        item.EndDate.Value.Date.ToString("MM/dd/yyyy"))
                            messages.Add(SameItemerror)
                            _strErrorMsg.AppendLine(SameItemerror.PublicErrorDc)
                        End If

                        'This overlappedItem Number is check against each existing item Number entered so far, if item Number is same then must show the error messages (if not same then nothing found then continue)
                        'Note: Other error message will have new item number which is not has the same Number numbers existing so far
                        overlappedItem = overlappedItems.FirstOrDefault(Function(subcategory As cProduct) subcategory.ID <> item.ID AndAlso subcategory.SubCategoryNr = item.SubCategoryNr)

                        ' A second, separate 9034 is added when another overlapping item has the
                        ' same subcategory number, so one item can get both messages.
                        If overlappedItem IsNot Nothing AndAlso overlappedItem IsNot item Then
                            'Subcategory "Subcategory Number" has overlapping effective dates with Subcategory "Existing Subcategory Number"
                            Dim msgDupItemNumber As cErrorMessage = errorLog.GetErrorMessage(9034)
                            msgDupItemNumber.PublicErrorDc = String.Format(msgDupItemNumber.PublicErrorDc, "Subcategory " & item.SubCategoryNr, _
                                                                            item.EffectiveDate.Value.Date.ToString("MM/dd/yyyy"), _
                                                                            item.EndDate.Value.Date.ToString("MM/dd/yyyy"))
                            messages.Add(msgDupItemNumber)
                            _strErrorMsg.AppendLine(msgDupItemNumber.PublicErrorDc)
                        End If
                    End If
                End If
            End If

            ' EBT rule 30002: a positive subcategory number needs a formula or medical food
            ' category, unless the category already holds an assigned subcategory numbered 0.
            If (StateFoodDeliveryType = "EBT") Then
                If item.SubCategoryNr > 0 Then
                    ' Category cannot contain subcategories unless the formula indicator is 'Yes'
                    If (View.CurrentBoundCategory.FormulaIn Or View.CurrentBoundCategory.MedicalFoodIn.Value) = False AndAlso Not isFormulaSubcategoryExist Then
                        Dim errSubcategoryNonFormula As cErrorMessage = errorLog.GetErrorMessage(30002)
                        errSubcategoryNonFormula.PublicErrorDc = String.Format(errSubcategoryNonFormula.PublicErrorDc)
                        messages.Add(errSubcategoryNonFormula)
                        _strErrorMsg.AppendLine(errSubcategoryNonFormula.PublicErrorDc)
                    End If
                End If
            End If


            ' The list is sent even when empty, which clears earlier messages from the summary.
            RaiseEvent SendMessages(Me, New EventArgs(Of ClientList(Of cErrorMessage))(messages))
            Return _strErrorMsg Is Nothing OrElse _strErrorMsg.Length = 0
        End Function

        ''' <summary>
        ''' Runs the same subcategory checks as ValidateSubctg. It also copies the subcategory's
        ''' dates and number onto the container in EBT mode, applies an infant food rule, validates
        ''' the container itself and, for a valid new container, adds default peer group pricing
        ''' rows.
        ''' </summary>
        Public Function ValidateSubctgContainer(ByVal item As cProduct, ByVal cntnr As cProdContainer, ByRef allItems As ClientList(Of cProduct)) As Boolean

            If item Is Nothing Then
                If _strErrorMsg IsNot Nothing Then
                    _strErrorMsg.Length = 0
                End If
                Return True
            End If

            item.EBTState = (StateFoodDeliveryType = "EBT")

            item.CashValueVoucherIn = If(View.CurrentBoundCategory.CashValueVoucherIn.HasValue, View.CurrentBoundCategory.CashValueVoucherIn.Value, False)
            ' The container carries the same voucher flag as the item.
            cntnr.CashValueVoucherIn = item.CashValueVoucherIn

            'Set the container to EBTState = True to perform required validations if Food Delivery Type is EBT. 
            cntnr.EBTState = True
            item.CategoryFormulaIn = View.CurrentBoundCategory.FormulaIn
            Dim ValidationResult As ValidationResults = Validation.Validate(item)
            Dim errorLog As IErrorMessageService = WorkItem.Services.Get(Of IErrorMessageService)(True)
            Dim messages As New ClientList(Of cErrorMessage)
            Dim isFormulaSubcategoryExist As Boolean = False

            If _strErrorMsg Is Nothing Then
                _strErrorMsg = New StringBuilder
            Else
                _strErrorMsg.Length = 0
            End If

            Dim msg As cErrorMessage

            For Each MyResult As WICValidationResult In ValidationResult
                msg = errorLog.GetErrorMessage(Convert.ToInt32(MyResult.Message))
                msg.PublicErrorDc = String.Format(msg.PublicErrorDc, MyResult.Parameters)

                ' Only necessary messages will be shown
                If Not msg.MessageBoxType.HasValue OrElse msg.MessageBoxType.Value = 16 Then
                    _strErrorMsg.AppendLine(msg.PublicErrorDc)
                End If

                messages.Add(msg)
            Next

            If item.SubCategoryNr = 0 AndAlso _
                item.SubcategoryAssigned = True Then
                If View.CurrentBoundCategory.FormulaIn Or View.CurrentBoundCategory.MedicalFoodIn.Value Then
                    'Subcategory must be entered when Formula or Medical Formula = Yes; otherwise, it must be set to 0.
                    msg = errorLog.GetErrorMessage(30001)
                    msg.PublicErrorDc = String.Format(msg.PublicErrorDc)
                    messages.Add(msg)
                    _strErrorMsg.AppendLine(msg.PublicErrorDc)
                End If
            End If

            ' Only dates later than Date.MinValue are copied, so an unset date leaves the
            ' container's own date. Both the date field and the Dt field are written each time.
            If item.EBTState Then
                If item.EffectiveDate IsNot Nothing AndAlso item.EffectiveDate.HasValue AndAlso item.EffectiveDate > Date.MinValue Then
                    cntnr.EffectiveDtDate = item.EffectiveDate.Value
                    cntnr.EffectiveDt = item.EffectiveDate.Value
                End If
                If item.EndDate IsNot Nothing AndAlso item.EndDate.HasValue AndAlso item.EndDate > Date.MinValue Then
                    cntnr.EndDtDate = item.EndDate.Value
                    cntnr.EndDt = item.EndDate.Value
                End If
                cntnr.SubcategoryNr = item.SubCategoryNr
            End If
            ' Check for the Subcategory effective dates should be within the category effective dates
            Dim parentItem As cFoodCategory = View.CurrentBoundCategory
            If parentItem IsNot Nothing Then
                'Does parent Category have an effective date? If not, is the item Date within that date range?
                If item.EffectiveDate IsNot Nothing _
                    AndAlso parentItem.EffectiveDate IsNot Nothing _
                    AndAlso item.EffectiveDate.Value.Date < parentItem.EffectiveDate.Value.Date Then

                    Dim CatEffectivedateError As cErrorMessage = errorLog.GetErrorMessage(9097)
                    CatEffectivedateError.PublicErrorDc = String.Format(CatEffectivedateError.PublicErrorDc _
                                                 , "Subcategory's Effective Date" _
                                                 , "Category's Effective Date " & parentItem.EffectiveDate.Value.ToString("MM/dd/yyyy"))
                    messages.Add(CatEffectivedateError)
                    _strErrorMsg.AppendLine(CatEffectivedateError.PublicErrorDc)
                End If

                'Does parent Category have an end date? If not, is the item date within that date range?
                If item.EndDate IsNot Nothing _
                    AndAlso parentItem.EndDate IsNot Nothing _
                    AndAlso item.EndDate.Value.Date > parentItem.EndDate.Value.Date Then

                    Dim CatEnddateError As cErrorMessage = errorLog.GetErrorMessage(9059)

                    CatEnddateError.PublicErrorDc = String.Format(CatEnddateError.PublicErrorDc _
                                                 , "Subcategory's End Date" _
                                                 , "Category's End Date " & parentItem.EndDate.Value.ToString("MM/dd/yyyy"))
                    messages.Add(CatEnddateError)
                    _strErrorMsg.AppendLine(CatEnddateError.PublicErrorDc)
                End If

                ' Check for the existance of the Category actually has Formula subcategories (item.SubcategoryNr = 0) then Food Management system 
                ' does not need to warn again to Vendor.
                isFormulaSubcategoryExist = parentItem.cProductList.FirstOrDefault(Function(listItem As cProduct) (listItem.SubCategoryNr = 0 AndAlso listItem.SubcategoryAssigned)) IsNot Nothing
            End If

            ' Check for the subcategory effective dates should not overlap each other
            ' Need to check if item's effective date is not nothing and item's end date is not nothing then only it will check for items
            If allItems IsNot Nothing AndAlso allItems.Count > 0 Then
                If item.EffectiveDate IsNot Nothing AndAlso item.EndDate IsNot Nothing Then
                    Dim overlappedItems As IEnumerable(Of cProduct) = Nothing
                    Dim overlappedItem As cProduct = Nothing

                    ' To check for Dupolicate
                    overlappedItems = allItems.Where(Function(subcategory As cProduct) subcategory.EffectiveDate IsNot Nothing AndAlso _
                                                                                         subcategory.EndDate IsNot Nothing AndAlso _
                                                                                         ((subcategory.EffectiveDate.Value.Date >= item.EffectiveDate.Value.Date AndAlso _
                                                                                           subcategory.EndDate.Value.Date <= item.EndDate.Value.Date) OrElse _
                                                                                          (subcategory.EffectiveDate.Value.Date <= item.EndDate.Value.Date AndAlso _
                                                                                           subcategory.EndDate.Value.Date >= item.EndDate.Value.Date) OrElse _
                                                                                          (subcategory.EndDate.Value.Date >= item.EffectiveDate.Value.Date AndAlso _
                                                                                           subcategory.EffectiveDate.Value.Date <= item.EffectiveDate.Value.Date)))
                    If overlappedItems IsNot Nothing Then
                        overlappedItem = overlappedItems.FirstOrDefault(Function(SubCategory As cProduct) SubCategory.ID <> item.ID AndAlso String.Compare(SubCategory.Name.Trim, item.Name.Trim, True) = 0)

                        'If overlappedItem ID is not same as the item ID then only must show the error message
                        If overlappedItem IsNot Nothing AndAlso overlappedItem IsNot item Then
                            'Subcategory "Subcategory Name" has overlapping effective dates with Subcategory "Existing Subcategory Number"
                            Dim SameItemerror As cErrorMessage = errorLog.GetErrorMessage(9034)
                            SameItemerror.PublicErrorDc = String.Format(SameItemerror.PublicErrorDc, "Subcategory " + item.Name, _
                                                                        item.EffectiveDate.Value.Date.ToString("MM/dd/yyyy"), _
                                                                        item.EndDate.Value.Date.ToString("MM/dd/yyyy"))
                            messages.Add(SameItemerror)
                            _strErrorMsg.AppendLine(SameItemerror.PublicErrorDc)
                        End If

                        'This overlappedItem Number is check against each existing item Number entered so far, if item Number is same then must show the error messages (if not same then nothing found then continue)
                        'Note: Other error message will have new item number which is not has the same Number numbers existing so far
                        overlappedItem = overlappedItems.FirstOrDefault(Function(subcategory As cProduct) subcategory.ID <> item.ID AndAlso subcategory.SubCategoryNr = item.SubCategoryNr)

                        If overlappedItem IsNot Nothing AndAlso overlappedItem IsNot item Then
                            'Subcategory "Subcategory Number" has overlapping effective dates with Subcategory "Existing Subcategory Number"
                            Dim msgDupItemNumber As cErrorMessage = errorLog.GetErrorMessage(9034)
                            msgDupItemNumber.PublicErrorDc = String.Format(msgDupItemNumber.PublicErrorDc, "Subcategory " & item.SubCategoryNr, _
                                                                            item.EffectiveDate.Value.Date.ToString("MM/dd/yyyy"), _
                                                                            item.EndDate.Value.Date.ToString("MM/dd/yyyy"))
                            messages.Add(msgDupItemNumber)
                            _strErrorMsg.AppendLine(msgDupItemNumber.PublicErrorDc)
                        End If
                    End If
                End If
            End If

            If StateFoodDeliveryType = "EBT" Then
                If item.SubCategoryNr > 0 Then
                    ' Category cannot contain subcategories unless the formula indicator is 'Yes'
                    If (View.CurrentBoundCategory.FormulaIn Or View.CurrentBoundCategory.MedicalFoodIn.Value) = False AndAlso Not isFormulaSubcategoryExist Then
                        Dim errSubcategoryNonFormula As cErrorMessage = errorLog.GetErrorMessage(30002)
                        errSubcategoryNonFormula.PublicErrorDc = String.Format(errSubcategoryNonFormula.PublicErrorDc)
                        messages.Add(errSubcategoryNonFormula)
                        _strErrorMsg.AppendLine(errSubcategoryNonFormula.PublicErrorDc)
                    End If
                End If
                ' Rule 30028: an infant food subcategory cannot have a container that allows use
                ' with infant.
                If item.InfantFoodIn AndAlso cntnr.AllowWithInfantIn Then
                    Dim errInfantFood As cErrorMessage = errorLog.GetErrorMessage(30028)
                    errInfantFood.PublicErrorDc = String.Format(errInfantFood.PublicErrorDc)
                    messages.Add(errInfantFood)
                    _strErrorMsg.AppendLine(errInfantFood.PublicErrorDc)
                End If
            End If

            ' These flags replace the True set earlier in this method. The container is therefore
            ' validated against the actual delivery settings. The values are read through the
            ' properties, which load the settings when they are not yet cached.
            cntnr.EBTState = IsEqual(StateFoodDeliveryType, "EBT")
            cntnr.OnlineEBT = IsEqual(EBTDeliveryType, "Online")
            ' Container messages follow the same blocking rule as item messages: only those
            ' without a MessageBoxType or with type 16 go into _strErrorMsg.
            Dim containerResults As ValidationResults = Validation.Validate(cntnr)

            For Each MyResult As WICValidationResult In containerResults
                Dim containerError As cErrorMessage = errorLog.GetErrorMessage(Convert.ToInt32(MyResult.Message))
                containerError.PublicErrorDc = String.Format(containerError.PublicErrorDc, MyResult.Parameters)
                messages.Add(containerError)
                If (containerError.MessageBoxType Is Nothing OrElse containerError.MessageBoxType.Value = 16) Then   ' skip the informational
                    _strErrorMsg.AppendLine(containerError.PublicErrorDc)
                End If
            Next

            RaiseEvent SendMessages(Me, New EventArgs(Of ClientList(Of cErrorMessage))(messages))
            ' Validity is taken after both the item checks and the container checks have added to
            ' the buffer.
            Dim isValid As Boolean = _strErrorMsg Is Nothing OrElse _strErrorMsg.Length = 0
            ' A valid new container without pricing rows gets one row per peer group in the
            ' dataset, built by CreateContainerPeerGroupPricing. Containers that already have rows
            ' are not changed here.
            If isValid AndAlso cntnr.isNew AndAlso cntnr.cContainerPeerGroupList.Count <= 0 Then
                'Add PG Price record for DP's which have been previously disable, when the DP's PG is disabled, the PG price 
                'record is removed from the DP's PG price table 
                For Each pg As cPeerGroup In _foodDatasetEntity.cPeerGroupList
                    Dim containerPeerGroup As cContainerPeerGroup = CreateContainerPeerGroupPricing(cntnr, cntnr.ID, pg.ID)
                    cntnr.cContainerPeerGroupList.Add(containerPeerGroup)
                Next
            End If
            Return isValid
        End Function

        ''' <summary>
        ''' Create a cContainerPeerGroup entity with properly filled out properties
        ''' </summary>
        ''' <param name="containerID">ID of Container</param>
        ''' <param name="pgID">ID of Peer Group</param>
        ''' <remarks>
        ''' Due to the fact that some properties of cContainerPeerGroup are non-public and there are multiple initialization method overloads, 
        ''' this method was created to handle the correct instantiation of a cContainerPeerGroup entity.
        ''' </remarks>
        Friend Function CreateContainerPeerGroupPricing(ByVal cntnr As cProdContainer, ByVal containerID As Guid, ByVal pgID As Guid) As cContainerPeerGroup
            ' Factor rules: a peer group number equal to the WIC50PctPeerGroupNbr parameter, or a
            ' voucher category, gives 1 for pricing type PCT and 0 for SD, and stays at the
            ' Decimal default 0 for any other type. Every other peer group uses
            ' DefaultSystemFactor.
            Dim PgNr As Byte = _foodDatasetEntity.GetPGNumberForID(pgID)
            Dim factor As Decimal
            If PgNr = Me.WIC50PctPeerGroupNbr OrElse _
                (View.CurrentBoundCategory.CashValueVoucherIn.HasValue AndAlso _
                 View.CurrentBoundCategory.CashValueVoucherIn.Value = True) Then

                If IsEqual(Me.FoodPricingStateType, "PCT") Then
                    factor = 1
                ElseIf IsEqual(Me.FoodPricingStateType, "SD") Then
                    factor = 0
                End If
            Else
                factor = DefaultSystemFactor
            End If

            ' Units represented are set only for voucher categories, from PreparedSizeNr when
            ' present and otherwise from UnitsPerContainerNr. Example: a voucher category with
            ' type PCT, no prepared size and 4 units per container gives factor 1 and units 4.
            Dim unitsrepresentedNr As Decimal = 0
            If View.CurrentBoundCategory.CashValueVoucherIn.HasValue _
                AndAlso View.CurrentBoundCategory.CashValueVoucherIn.Value = True Then
                If cntnr.PreparedSizeNr.HasValue Then
                    unitsrepresentedNr = cntnr.PreparedSizeNr.Value
                Else
                    unitsrepresentedNr = cntnr.UnitsPerContainerNr
                End If
            End If
            Return New cContainerPeerGroup(True, containerID, _
                                           pgID, _
                                           PgNr, _
                                           factor, unitsrepresentedNr)

        End Function

        Public Sub GoToManufacturer(ByVal manufacturerID As Guid)

            ' An empty ID leaves any earlier ManufacturerID in root state unchanged.
            If manufacturerID <> Guid.Empty Then
                WorkItem.RootWorkItem.State.Item("ManufacturerID") = manufacturerID
            End If
            ' This will fire and event to select the nodeDetails treenode. The Selecting the treenode will in return fire the ManufacturerViewPresenter.NodeDetailsActivated() routine
            ' Which converts the control on the pnlDetailsArea to the Manufacturer view to provide an area for the user to view, add, change or delete Manufacturers.
            Dim e As New EventArgs(Of String)
            e.Data = "nodeDetails"
            RaiseEvent SelectTreeNodeByName(Me, e)

        End Sub

        ''' <summary>
        ''' Message 9045 gets displayValue as its placeholder; only a Yes answer returns True.
        ''' </summary>
        Public Function ConfirmDeletion(ByVal displayValue As String) As Boolean
            Dim msg As cErrorMessage = WorkItem.Services.Get(Of IErrorMessageService).GetErrorMessage(9045)
            msg.PublicErrorDc = String.Format(msg.PublicErrorDc, displayValue)
            Return MessageBox.Show(msg.PublicErrorDc, "Delete Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question).Equals(DialogResult.Yes)
        End Function

        ''' <summary>
        ''' Does nothing before the first validation. After that it empties the buffer and sends an
        ''' empty list to clear the summary.
        ''' </summary>
        Friend Sub ClearErrorMessages()
            If _strErrorMsg IsNot Nothing Then
                'Call method to clean out any unsaved error messages in the message summary control
                Dim messages As New ClientList(Of cErrorMessage)
                messages.Clear()
                _strErrorMsg.Length = 0
                RaiseEvent SendMessages(Me, New EventArgs(Of ClientList(Of cErrorMessage))(messages))
            End If
        End Sub
#End Region

#Region " Private Methods "

        ''' <summary>
        ''' Builds the translators for the whole food dataset tree, seeded with the login session or
        ''' the login ID and user names. Each is registered with the work item's translator service,
        ''' and the list is returned so RemoveTranslators can take off exactly these. Twelve are
        ''' always registered; EBT mode adds two file trace translators.
        ''' </summary>
        Private Function RegisterTranslators() As System.Collections.Generic.List(Of IEntityTranslator)
            Dim loginSvc As ILoginService = WorkItem.Services.Get(Of ILoginService)(True)
            Dim stfpID As Guid = loginSvc.GetStfpID()
            Dim sessionID As Guid = loginSvc.GetSessionID()

            Dim usernames As Generic.Dictionary(Of Guid, String) = loginSvc.GetUserNames()

            Dim translators As New System.Collections.Generic.List(Of IEntityTranslator)
            Dim EntityTranslatorService As IEntityTranslatorService = WorkItem.Services.Get(Of IEntityTranslatorService)(True)

            Dim entityTranslator As IEntityTranslator

            entityTranslator = New TALMEBEX.FoodManagement.Food.EntityTranslators.FoodDatasetTranslator(sessionID)
            translators.Add(entityTranslator)
            EntityTranslatorService.RegisterEntityTranslator(entityTranslator)

            entityTranslator = New FoodCategoryTranslator(stfpID, usernames)
            translators.Add(entityTranslator)
            EntityTranslatorService.RegisterEntityTranslator(entityTranslator)

            entityTranslator = New ManufacturerTranslator(stfpID, usernames)
            translators.Add(entityTranslator)
            EntityTranslatorService.RegisterEntityTranslator(entityTranslator)

            entityTranslator = New ContainerPeerGroupTranslator(stfpID, usernames)
            translators.Add(entityTranslator)
            EntityTranslatorService.RegisterEntityTranslator(entityTranslator)

            entityTranslator = New DetailProductPeerGroupTranslator(stfpID, usernames)
            translators.Add(entityTranslator)
            EntityTranslatorService.RegisterEntityTranslator(entityTranslator)

            entityTranslator = New DetailProductAPLTypeTranslator(stfpID, usernames)
            translators.Add(entityTranslator)
            EntityTranslatorService.RegisterEntityTranslator(entityTranslator)

            entityTranslator = New DetailProductTranslator(stfpID, usernames)
            translators.Add(entityTranslator)
            EntityTranslatorService.RegisterEntityTranslator(entityTranslator)

            entityTranslator = New ProdContainerTranslator(stfpID, usernames)
            translators.Add(entityTranslator)
            EntityTranslatorService.RegisterEntityTranslator(entityTranslator)

            entityTranslator = New ProductTranslator(stfpID, usernames)
            translators.Add(entityTranslator)
            EntityTranslatorService.RegisterEntityTranslator(entityTranslator)

            entityTranslator = New PeerGroupTranslator(stfpID, usernames)
            translators.Add(entityTranslator)
            EntityTranslatorService.RegisterEntityTranslator(entityTranslator)

            entityTranslator = New UPCDetailHostFileRecordTranslator
            translators.Add(entityTranslator)
            EntityTranslatorService.RegisterEntityTranslator(entityTranslator)

            entityTranslator = New UPCPricingHostFileRecordTranslator
            translators.Add(entityTranslator)
            EntityTranslatorService.RegisterEntityTranslator(entityTranslator)

            If (StateFoodDeliveryType = "EBT") Then
                entityTranslator = New FileTraceDatasetTranslator(sessionID)
                translators.Add(entityTranslator)
                EntityTranslatorService.RegisterEntityTranslator(entityTranslator)

                entityTranslator = New FileTraceTranslator(stfpID, usernames)
                translators.Add(entityTranslator)
                EntityTranslatorService.RegisterEntityTranslator(entityTranslator)
            End If

            Return translators
        End Function

        ''' <summary>
        ''' Removes each translator that RegisterTranslators added; callers invoke it in Finally so
        ''' none stay registered.
        ''' </summary>
        Private Sub RemoveTranslators(ByVal translators As System.Collections.Generic.List(Of IEntityTranslator))
            Dim entityTranslatorService = WorkItem.Services.Get(Of IEntityTranslatorService)(True)
            For Each translator As IEntityTranslator In translators
                entityTranslatorService.RemoveEntityTranslator(translator)
                translator = Nothing
            Next
        End Sub

        ''' <summary>
        ''' Loads the dataset, the restored positions and the EBT container to open. A dataset
        ''' already in state is reused as is; otherwise it is read from the service, translated and
        ''' stored in state for other views.
        ''' </summary>
        Private Sub GetStateVariables()
            Dim entity As Object

            ' Get Food dataset
            entity = WorkItem.State("FoodDatasetEntity")

            If (entity Is Nothing) Then
                'No Food dataset in the state, so a new instance needs to be created.
                DisplayStatus("Loading Food ....")

                ' GetFoods runs before the translators are registered; only the translation sits
                ' inside the Try.
                Dim newEntityDataSet As FoodDatasetEntity = _foodManagementService.GetFoods
                Dim translators As System.Collections.Generic.List(Of IEntityTranslator)

                translators = RegisterTranslators()
                Try
                _foodDatasetEntity = _translator.Translate(Of cFoodDatasetEntity)(newEntityDataSet)

                newEntityDataSet.Dispose()    'No longer needed
                newEntityDataSet = Nothing
                Finally
                RemoveTranslators(translators)
                End Try
                WorkItem.State("FoodDatasetEntity") = _foodDatasetEntity
                DisplayStatus("Ready")
            Else
                _foodDatasetEntity = CType(entity, cFoodDatasetEntity)
            End If

            ' get the recordposition
            entity = WorkItem.State("NavigatorPositions")
            ' Positions are a four-item list written by WriteStateVariables, in this order:
            ' category, subcategory, container, product detail.
            If entity IsNot Nothing Then
                Dim positions = CType(entity, List(Of Integer))
                _recStartPosCategory = positions(0)
                _recStartPosSubcategory = positions(1)
                _recStartPosContainer = positions(2)    'Used only for the EBT case
                _recStartPosProdDtl = positions(3)      'Used only for the EBT case
                _recPosCategory = positions(0)           ' Set Initial Values
                _recPosSubcategory = positions(1)
            End If


            If (StateFoodDeliveryType = "EBT") Then
                ' The container ID is removed after it is read, so only this open jumps to it.
                entity = WorkItem.RootWorkItem.State("ProductContainerID")
                If (entity IsNot Nothing) Then
                    _inContainerID = CType(entity, Guid)
                    WorkItem.RootWorkItem.State.Remove("ProductContainerID")
                End If
            End If

        End Sub

        ''' <summary>
        ''' Container and product detail positions only make sense within the subcategory they were
        ''' recorded in, so they are kept only when the category and subcategory are unchanged.
        ''' Example: started at 2, 3, 1, 4; after moving to subcategory 5 the list becomes 2, 5, 0,
        ''' 0.
        ''' </summary>
        Private Sub WriteStateVariables()
            Dim posCategory As Integer = _recPosCategory
            Dim posSubcategory As Integer = _recPosSubcategory
            Dim recPosContainer As Integer
            Dim RecPosProdDtl As Integer
            If posCategory = _recStartPosCategory And posSubcategory = _recStartPosSubcategory Then
                recPosContainer = _recStartPosContainer
                RecPosProdDtl = _recStartPosProdDtl
            Else
                recPosContainer = 0
                RecPosProdDtl = 0
            End If

            'Save the positions to restart the tree
            Dim positions As New List(Of Integer)
            positions.Add(posCategory)
            positions.Add(posSubcategory)
            positions.Add(recPosContainer)
            positions.Add(RecPosProdDtl)

            WorkItem.State("NavigatorPositions") = positions
        End Sub

        ''' <summary>
        ''' Linear search by ID: sets the category index when found, then the subcategory index
        ''' within it. If the category is found but the subcategory is not, only the category index
        ''' changes; if the category is missing, neither index changes.
        ''' </summary>
        Private Sub UpdateNavigatorPositions(ByVal ctgID As Guid, ByVal subctgID As Guid)
            For i As Integer = 0 To _foodDatasetEntity.cFoodCategoryList.Count - 1
                If _foodDatasetEntity.cFoodCategoryList.Item(i).ID = ctgID Then
                    Me.RecPosCategory = i
                    Dim ctg As cFoodCategory
                    ctg = _foodDatasetEntity.cFoodCategoryList.Item(i)
                    For j As Integer = 0 To ctg.cProductList.Count - 1
                        If ctg.cProductList.Item(j).ID = subctgID Then
                            Me.RecPosSubcategory = j
                            Exit Sub
                        End If
                    Next
                    Exit Sub
                End If
            Next
        End Sub

        ''' <summary>
        ''' Asks the security service for the permission of the named view.
        ''' </summary>
        Friend Function SetSecurity(ByVal viewName As String) As IUnitAccess
            Dim securitySvc As ISecurityService = WorkItem.Services.Get(Of ISecurityService)(True)
            Return securitySvc.GetUnitPermission(viewName)

        End Function

        ''' <summary>
        ''' Fires the global StatusUpdate topic, then runs DoEvents so the status text is painted
        ''' before a long blocking call; other pending UI messages can also run at that point.
        ''' </summary>
        Private Sub DisplayStatus(ByVal statusMessage As String)
            WorkItem.RootWorkItem.EventTopics("StatusUpdate").Fire(Me, New EventArgs(Of String)(statusMessage), Nothing, PublicationScope.Global)
            System.Windows.Forms.Application.DoEvents()
        End Sub

#End Region

    End Class
End Namespace
