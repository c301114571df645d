' Presenter for a UPC quick-search view over an in-memory food dataset. OnViewReady loads the
' dataset, taking it from the work item state or else from the food management service through
' translators registered just for the call, and builds a lookup of unit-of-measure descriptions.
' The search methods look up one UPC or list matching UPCs. Picking a match stores navigator
' positions in the work item state and raises a tree-node selection so the product details node is
' shown. Save and CheckAndSave handle saving and closing. Search errors are kept in _strErrorMsg
' and stop Save while any are pending.
Imports System.ComponentModel
Imports System.Text
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.Services
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.WICExtensions
Imports TALMEBEX.Infrastructure.Library.Collections

Namespace TALMEBEX.FoodManagement.Food
    ''' <summary>
    ''' The dataset is shared with other food views through WorkItem.State("FoodDatasetEntity").
    ''' Searches read only the local copy, and only Save sends changes to the food management
    ''' service.
    ''' </summary>
    Public Class UPCQuickSearchViewPresenter
        Inherits Presenter(Of IUPCQuickSearchView)
#Region "members"
        ''' <summary>
        ''' Set by GetStateVariables when the view is ready, replaced after a save with the entity
        ''' the service returns, and set to Nothing when the view closes. Searches assume it is
        ''' already loaded.
        ''' </summary>
        Private _foodDatasetEntity As cFoodDatasetEntity
        Private _foodManagementService As TALMEBEX.FoodManagementProxyService.IFoodManagementProxyService
        Private _errorService As ErrorMessageController.Interface.Services.IErrorMessageService
        Private _translator As IEntityTranslatorService
        Private _systemParmService As SystemParameterController.Interface.Services.ISystemParameterService
        Private _cacheConfigService As CacheConfigController.Interface.Services.ICacheConfigService
        Private _codeService As CodeController.Interface.Services.ICodeService
        ''' <summary>
        ''' Set to True by the "Food Node Selected" subscription. CheckAndSave then skips the save
        ''' prompt and keeps the shared state, and it resets the flag on every call.
        ''' </summary>
        Private _foodModuleSelected As Boolean
        ''' <summary>
        ''' Error text from the most recent search. Each search clears it first. Save refuses to run
        ''' while it holds any text and shows it in the Save Information dialog.
        ''' </summary>
        Private _strErrorMsg As New StringBuilder
        ''' <summary>
        ''' Maps each assigned unit-of-measure code to its long description. GetCodeDescriptions
        ''' fills it when the view is ready, and SearchAllUPCS uses it to swap codes for
        ''' descriptions in result rows.
        ''' </summary>
        Private _uomCodeDescs As New SortedList(Of String, String)
        Private _recPosCategory As Integer = 0
        Private _recPosSubcategory As Integer = 0
        Private _recPosContainer As Integer = 0
        Private _recPosProdDtl As Integer = 0
        ''' <summary>
        ''' SearchForUPC passes these four keys to UPCCodeFound and then reads them, in this order,
        ''' as the key list for KeysToPositions.
        ''' </summary>
        Private _recKeyCategory As Guid = Guid.Empty
        Private _recKeySubcategory As Guid = Guid.Empty
        Private _recKeyContainer As Guid = Guid.Empty
        Private _recKeyProdDtl As Guid = Guid.Empty
        ''' <summary>
        ''' Cache behind FoodPricingStateType. Nothing means the system parameter has not been read
        ''' yet.
        ''' </summary>
        Private _vendorPricingType As String
#End Region
#Region "event declarations"
        <EventPublication("nodeProductDetails", PublicationScope.Global)> _
        Public Event LoadUPCProductDetails As EventHandler(Of EventArgs)
        ''' <summary>
        ''' Carries the list of messages to show. An empty list clears the shown messages, which is
        ''' how ClearAllErrors works.
        ''' </summary>
        <EventPublication("ShowMessages", PublicationScope.Global)> _
        Public Event SendMessages As EventHandler(Of EventArgs(Of ClientList(Of cErrorMessage)))
        ''' <summary>
        ''' Carries the name of a tree node to select. Used to move to "nodeProductDetails" after a
        ''' match, or back to "nodeUPCQuickSearch" when the user cancels leaving the view.
        ''' </summary>
        <EventPublication("Select Treenode By Name", PublicationScope.Global)> _
        Public Event SelectTreeNodeByName As EventHandler(Of EventArgs(Of String))
#End Region
#Region "constructors"
        ''' <summary>
        ''' Only these two services come through the constructor. The system parameter, cache and
        ''' code services come through the write-only injected properties below.
        ''' </summary>
        Public Sub New( _
                    <ServiceDependency()> ByVal foodmanagementService As TALMEBEX.FoodManagementProxyService.IFoodManagementProxyService, _
                    <ServiceDependency()> ByVal translator As IEntityTranslatorService)
            _translator = translator
            _foodManagementService = foodmanagementService
        End Sub
#End Region
#Region "public properties"
        Public ReadOnly Property Data() As cFoodDatasetEntity
            Get
                Return (_foodDatasetEntity)
            End Get
        End Property
        ''' <summary>
        ''' The injected properties are set by the composite UI builder. Code that reads them
        ''' assumes injection has already run.
        ''' </summary>
        <ServiceDependency()> _
    Public WriteOnly Property SystemParmService() As SystemParameterController.Interface.Services.ISystemParameterService
            Set(ByVal value As SystemParameterController.Interface.Services.ISystemParameterService)
                _systemParmService = value
            End Set
        End Property
        <ServiceDependency()> _
        Public WriteOnly Property CacheConfigService() As CacheConfigController.Interface.Services.ICacheConfigService
            Set(ByVal value As CacheConfigController.Interface.Services.ICacheConfigService)
                _cacheConfigService = value
            End Set
        End Property
        <ServiceDependency()> _
    Public WriteOnly Property CodeService() As CodeController.Interface.Services.ICodeService
            Set(ByVal value As CodeController.Interface.Services.ICodeService)
                _codeService = value
            End Set
        End Property

        ''' <summary>
        ''' Reads the system parameter again on every access, with no caching. Save and
        ''' RegisterTranslators compare the result with "EBT" to turn on the extra pricing check and
        ''' the file-trace translators.
        ''' </summary>
        Public ReadOnly Property StateFoodDeliveryType() As String
            Get
                Dim udtSystemParameter As SystemParameterController.Interface.BusinessEntities.cSystemParameter

                udtSystemParameter = _systemParmService.GetSystemParameter("System.FoodBenefitDeliveryMethod")
                Return udtSystemParameter.CharacterValue
            End Get
        End Property
        Friend ReadOnly Property UOMCodes() As ClientList(Of cCode)
            Get
                ' Returns the cCodeList of the code list that the code service returns for these
                ' arguments. GetCodeDescriptions calls this once per view-ready.
                Return _codeService.GetCodeList(46, True).cCodeList
            End Get
        End Property
        Friend ReadOnly Property FoodPricingStateType() As String
            Get
                Dim udtSystemParameter As SystemParameterController.Interface.BusinessEntities.cSystemParameter

                ' The pricing type is read once and cached. Later reads return the stored value
                ' without querying the system parameter again. If the parameter is missing or has
                ' no character value, the default code is used.
                If (_vendorPricingType Is Nothing) Then
                    _vendorPricingType = "SD".AssignCode
                    udtSystemParameter = _systemParmService.GetSystemParameter("Vendor.PricingStateType")
                    If udtSystemParameter IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(udtSystemParameter.CharacterValue) Then
                        _vendorPricingType = udtSystemParameter.CharacterValue
                    End If
                End If
                Return (_vendorPricingType)
            End Get
        End Property
#End Region
#Region "public methods"
        ''' <summary>
        ''' GetStateVariables must run before any search or save, because those dereference
        ''' _foodDatasetEntity. The Finally block unlocks the mouse even when loading throws.
        ''' </summary>
        Public Overrides Sub OnViewReady()
            MyBase.OnViewReady()
            Try
                LockMouse()
                GetStateVariables()
                GetCodeDescriptions()
                ShowSystemMessage()
            Finally
                UnLockMouse()
            End Try
        End Sub

        ''' <summary>
        ''' Returns False when pending search errors or EBT pricing problems stop the save. Returns
        ''' True when the save succeeds or nothing needs saving.
        ''' </summary>
        Protected Overrides Function Save() As Boolean
            Dim udtSaveRtn As Boolean = True

            Try
                LockMouse()
                ' The current entity is published to the shared state before validation, so other
                ' views see it even when the save is refused.
                WorkItem.State("FoodDatasetEntity") = _foodDatasetEntity
                Dim strErrors As String = String.Empty
                Dim strErrorMsg As String = String.Empty
                ' In EBT mode the entity is first prepared with the pricing state type.
                ' NewUPCNoPGPricingTbl then holds the UPCs reported as lacking pricing, and those
                ' become one error message.
                If (Me.StateFoodDeliveryType = "EBT") Then
                    Me._foodDatasetEntity.InitializeAutomaticUpdates(Me.FoodPricingStateType)
                    If Me._foodDatasetEntity.NewUPCNoPGPricingTbl.Count > 0 Then
                        Dim cnt As Integer = 0
                        Dim upcList As String = String.Empty
                        ' Builds a readable list in enumeration order: one entry gives "A", two
                        ' give "A and B", three give "A, B and C". With one entry both cases
                        ' match, and Select Case takes the first, so no " and " is added.
                        For Each de As DictionaryEntry In Me._foodDatasetEntity.NewUPCNoPGPricingTbl
                            cnt = cnt + 1
                            Select Case cnt
                                Case 1
                                    upcList = CStr(de.Value)
                                Case Me._foodDatasetEntity.NewUPCNoPGPricingTbl.Count
                                    upcList = CStr(upcList & (" and " & de.Value))
                                Case Else
                                    upcList = CStr(upcList & (", " & de.Value))
                            End Select
                        Next de
                        Dim udtError As cErrorMessage
                        Dim errService As IErrorMessageService = WorkItem.Services.Get(Of IErrorMessageService)(True)
                        udtError = errService.GetErrorMessage(30023)
                        ' Message 30023's text is used as a format string with the UPC list as its
                        ' only argument.
                        udtError.PublicErrorDc = String.Format(udtError.PublicErrorDc, upcList)
                        strErrors = udtError.PublicErrorDc & vbCrLf
                    End If
                End If
                ' Pending search errors come first, then the EBT text. If either is present, the
                ' dialog is shown and the function returns False without calling the service.
                If ((Not _strErrorMsg Is Nothing) AndAlso (_strErrorMsg.Length > 0)) OrElse Not String.IsNullOrEmpty(strErrors) Then
                    If Not ((Not _strErrorMsg Is Nothing) AndAlso (_strErrorMsg.Length > 0)) Then
                        strErrorMsg = strErrors
                    Else
                        strErrorMsg = _strErrorMsg.ToString & strErrors
                    End If
                    MessageBox.Show(strErrorMsg, "Save Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    udtSaveRtn = False
                Else
                    ' RemoveUnchanged trims the entity before translation, so only changed data is
                    ' sent to SaveFoods.
                    If _foodDatasetEntity.CheckIfSaveNeeded Then
                        _foodDatasetEntity.RemoveUnchanged()

                        'send entity to service layer for db update
                        Dim regTrans As List(Of IEntityTranslator) = RegisterTranslators()
                        Try

                        Dim udtFoodDatasetEntity As Services.FoodManagement.BusinessObjects.FoodDatasetEntity
                        udtFoodDatasetEntity = _foodManagementService.SaveFoods(_translator.Translate(Of Services.FoodManagement.BusinessObjects.FoodDatasetEntity)(_foodDatasetEntity))

                        ' A returned entity is translated back directly. A Nothing result falls
                        ' back to a full GetFoods reload, so the local copy always reflects the
                        ' database after the save.
                        If (Not (udtFoodDatasetEntity) Is Nothing) Then
                            _foodDatasetEntity = _translator.Translate(Of cFoodDatasetEntity)(udtFoodDatasetEntity)
                        Else
                            'then retrieve the dataset from the database as there has been a change(s)
                            _foodDatasetEntity = _translator.Translate(Of cFoodDatasetEntity)(_foodManagementService.GetFoods)
                        End If
                        ' The service-side entity is disposed only after it has been translated
                        ' into the client entity.
                        If (Not (udtFoodDatasetEntity) Is Nothing) Then
                            udtFoodDatasetEntity.Dispose()
                        End If
                        udtFoodDatasetEntity = Nothing


                        Finally
                        RemoveTranslators(regTrans)
                        End Try
                        'refresh the foodRuleCache
                        _cacheConfigService.UpdateFoodRule()
                        WorkItem.State("FoodDatasetEntity") = _foodDatasetEntity
                    End If
                End If

            Finally
                UnLockMouse()
            End Try
            Return (udtSaveRtn)
        End Function

        ' Common method for Saving the View and WorkItem States
        Protected Function CheckAndSave() As Boolean
            ' True means the caller may go on and close or leave the view. False keeps the view
            ' open.
            Dim udtResult As Boolean = True
            'reset the states
            WorkItem.State("FoodDatasetEntity") = _foodDatasetEntity
            ' When the food module node was chosen, the entity and positions stay in the state for
            ' that module and no prompt is shown.
            If (_foodModuleSelected) Then
                Return True
            End If
            Dim udtUserResponse As System.Windows.Forms.DialogResult
            If (_foodDatasetEntity.HasChanges()) Then
                ' Message 9041 provides the prompt text. Yes returns whatever Save returns, so
                ' blocked saves keep the view open. No discards nothing locally but allows
                ' leaving. Cancel re-selects this view's node and returns False.
                udtUserResponse = MessageBox.Show(WorkItem.Services.Get(Of IErrorMessageService)(True).GetErrorMessage(9041).PublicErrorDc, "Save Confirmation", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                Select Case udtUserResponse
                    Case System.Windows.Forms.DialogResult.Yes
                        udtResult = Save()
                    Case System.Windows.Forms.DialogResult.No
                        udtResult = True
                    Case System.Windows.Forms.DialogResult.Cancel
                        Dim e As New EventArgs(Of String)
                        e.Data = "nodeUPCQuickSearch"
                        RaiseEvent SelectTreeNodeByName(Me, e)
                        udtResult = False
                End Select
            Else
                udtResult = True
            End If

            'Remove workitem state when no changes AND clicked on a different tree node
            If udtResult = True AndAlso (_foodModuleSelected = False) Then
                WorkItem.State.Remove("FoodDatasetEntity")
                WorkItem.State.Remove("NavigatorPositions")
            End If
            ' Assigning Nothing to a Boolean sets it to False, so the next check prompts again
            ' unless the food node is selected again.
            _foodModuleSelected = Nothing
            Return (udtResult)
        End Function

        ''' <summary>
        ''' The view closes before the entity reference is dropped and the presenter disposed. The
        ''' view is disposed only if it implements IDisposable.
        ''' </summary>
        Public Sub OnCloseView()
            Me.CloseView()
            _foodDatasetEntity = Nothing
            Me.RemoveSystemMessage()
            If TypeOf View Is IDisposable Then
                DirectCast(Me.View, IDisposable).Dispose()
            End If
            Me.Dispose()
        End Sub

#End Region
#Region "private methods"
        ''' <summary>
        ''' The result goes back to the publisher through e.Data, and the view is closed only when
        ''' CheckAndSave allowed it.
        ''' </summary>
        Private Sub CloseMyView(ByVal e As EventArgs(Of Boolean))
            e.Data = CheckAndSave()
            If (e.Data) Then
                OnCloseView()
            End If
        End Sub

        ' Common method for Closing ChildForm
        <EventSubscription("CloseYourView", Thread:=ThreadOption.UserInterface)> _
        Public Sub OnCloseMyView(ByVal sender As Object, ByVal e As EventArgs(Of Boolean))
            CloseMyView(e)
        End Sub

        ' Common method for Closing ChildForm
        <EventSubscription("Close", Thread:=ThreadOption.UserInterface)> _
        Public Sub OnClose(ByVal sender As Object, ByVal e As EventArgs(Of Boolean))
            CloseMyView(e)
        End Sub

        'subscribe to Food Node Selected Event to set flag _foodModuleSelected = true
        <EventSubscription("Food Node Selected", Thread:=ThreadOption.UserInterface)> _
        Public Sub SetFoodModuleSelected(ByVal sender As Object, ByVal e As EventArgs)
            _foodModuleSelected = True
        End Sub

        ''' <summary>
        ''' Looks up one exact UPC code. A blank or all-space input gets message 9001 with the field
        ''' name. No match gets message 9011. More than one match shows message 30007 as a list
        ''' entry and in a dialog, and still goes on to the keys UPCCodeFound returned.
        ''' </summary>
        Friend Sub SearchForUPC(ByVal UPCCode As String)
            Dim udtError As cErrorMessage
            Dim errService As IErrorMessageService = WorkItem.Services.Get(Of IErrorMessageService)(True)
            Dim errMsgs As ClientList(Of cErrorMessage)

            ' Setting Length to 0 empties the StringBuilder while keeping the same instance, so an
            ' earlier search's error no longer blocks Save.
            _strErrorMsg.Length = 0
            If UPCCode Is Nothing OrElse String.IsNullOrEmpty(UPCCode.Trim) Then
                errMsgs = New ClientList(Of cErrorMessage)
                udtError = errService.GetErrorMessage(9001)
                udtError.PublicErrorDc = String.Format(udtError.PublicErrorDc, "UPC / PLU Number")
                errMsgs.Add(udtError)
                _strErrorMsg.AppendLine(udtError.PublicErrorDc)
                RaiseEvent SendMessages(Me, New EventArgs(Of ClientList(Of cErrorMessage))(errMsgs))
                Exit Sub
            End If

            Dim recCnt As Integer
            ' The return value is the number of matches found. The four key fields are then read
            ' back as the location of the match to open.
            recCnt = _foodDatasetEntity.UPCCodeFound(UPCCode, _recKeyCategory, _recKeySubcategory, _
                                                     _recKeyContainer, _recKeyProdDtl)

            If (recCnt > 0) Then
                If (recCnt > 1) Then
                    errService = WorkItem.Services.Get(Of IErrorMessageService)(True)
                    errMsgs = New ClientList(Of cErrorMessage)
                    udtError = errService.GetErrorMessage(30007)
                    udtError.PublicErrorDc = String.Format(udtError.PublicErrorDc)
                    errMsgs.Add(udtError)
                    _strErrorMsg.AppendLine(udtError.PublicErrorDc)
                    RaiseEvent SendMessages(Me, New EventArgs(Of ClientList(Of cErrorMessage))(errMsgs))

                    MessageBox.Show(udtError.PublicErrorDc, "UPC Search", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                Dim allKeys As New List(Of Guid)
                allKeys.Add(_recKeyCategory)
                allKeys.Add(_recKeySubcategory)
                allKeys.Add(_recKeyContainer)
                allKeys.Add(_recKeyProdDtl)

                ' Key order is category, subcategory, container, product detail. The True argument
                ' matches the default sort flag used in DisplayUPCDetails.
                Dim allPos As List(Of Integer) = _foodDatasetEntity.KeysToPositions(allKeys, True)
                ' Positions are written to the state before the node selection is raised, so they
                ' are already stored when the node changes.
                WriteStateVariables(allPos)

                Dim f As New EventArgs(Of String)
                f.Data = "nodeProductDetails"
                RaiseEvent SelectTreeNodeByName(Me, f)
            Else
                errService = WorkItem.Services.Get(Of IErrorMessageService)(True)
                errMsgs = New ClientList(Of cErrorMessage)
                udtError = errService.GetErrorMessage(9011)
                udtError.PublicErrorDc = String.Format(udtError.PublicErrorDc, "UPC / PLU Number")
                errMsgs.Add(udtError)
                _strErrorMsg.AppendLine(udtError.PublicErrorDc)
                RaiseEvent SendMessages(Me, New EventArgs(Of ClientList(Of cErrorMessage))(errMsgs))
            End If
        End Sub

        ''' <summary>
        ''' typSearch "UPC" labels a blank-input error "UPC/PLU Number", and any other value labels
        ''' it "Description". The value is also passed unchanged to MatchingUPCs.
        ''' </summary>
        Friend Sub SearchAllUPCS(ByVal strSearch As String, ByVal typSearch As String)
            Dim udtError As cErrorMessage
            Dim errService As IErrorMessageService = WorkItem.Services.Get(Of IErrorMessageService)(True)
            Dim errMsgs As ClientList(Of cErrorMessage)

            ' Clears the shown messages before the new search, so results never appear next to
            ' stale errors.
            ClearAllErrors()
            _strErrorMsg.Length = 0
            If strSearch Is Nothing OrElse String.IsNullOrEmpty(strSearch.Trim) Then
                errMsgs = New ClientList(Of cErrorMessage)
                udtError = errService.GetErrorMessage(9001)
                Dim txtError As String = String.Empty
                If (typSearch = "UPC") Then
                    txtError = "UPC/PLU Number"
                Else
                    txtError = "Description"
                End If
                udtError.PublicErrorDc = String.Format(udtError.PublicErrorDc, txtError)
                errMsgs.Add(udtError)
                _strErrorMsg.AppendLine(udtError.PublicErrorDc)
                RaiseEvent SendMessages(Me, New EventArgs(Of ClientList(Of cErrorMessage))(errMsgs))
                Exit Sub
            End If
            ' The result object is set on the view first. The sorting and description changes
            ' below then act on the rows the view holds.
            View.SearchResults = _foodDatasetEntity.MatchingUPCs(strSearch, typSearch)

            ' A Nothing result and an empty list both give message 9032.
            If View.SearchResults Is Nothing OrElse View.SearchResults.cUPCSearchResultList.Count <= 0 Then
                If _strErrorMsg Is Nothing Then
                    _strErrorMsg = New StringBuilder
                Else
                    _strErrorMsg.Length = 0
                End If
                errService = WorkItem.Services.Get(Of IErrorMessageService)(True)
                errMsgs = New ClientList(Of cErrorMessage)
                udtError = errService.GetErrorMessage(9032)
                errMsgs.Add(udtError)
                _strErrorMsg.AppendLine(udtError.PublicErrorDc)
                RaiseEvent SendMessages(Me, New EventArgs(Of ClientList(Of cErrorMessage))(errMsgs))
            Else
                ' sort the results
                View.SearchResults.cUPCSearchResultList.SortList("UPC", ListSortDirection.Ascending)
                ' if uom is a code, get the decsription
                For Each udtRow As cUPCSearchResult In View.SearchResults.cUPCSearchResultList
                    ' Codes with a map entry are replaced in the row by their long description.
                    ' Codes without an entry stay unchanged.
                    If _uomCodeDescs.ContainsKey(udtRow.UnitofMeasureCd) Then
                        udtRow.UnitofMeasureCd = _uomCodeDescs.Item(udtRow.UnitofMeasureCd)
                    End If
                Next udtRow
            End If
        End Sub

        ''' <summary>
        ''' rowIdx indexes the view's result list in its sorted UPC order, so it must be a valid
        ''' index into that list.
        ''' </summary>
        Friend Sub DisplayUPCDetails(ByVal rowIdx As Integer)

            Dim udtRow As cUPCSearchResult = View.SearchResults.cUPCSearchResultList.Item(rowIdx)
            Dim allKeys As New List(Of Guid)
            allKeys.Add(udtRow.CtgID)
            allKeys.Add(udtRow.SubctgID)
            allKeys.Add(udtRow.ContainerID)
            allKeys.Add(udtRow.DetailID)

            ' The detail sort flag defaults to True when the state key is missing. A stored value
            ' that is not a Boolean makes the DirectCast throw.
            Dim udtDtlListSort As Object = WorkItem.State("UPCDetailSort")
            Dim dtlListSort As Boolean = True
            If Not (udtDtlListSort Is Nothing) Then
                dtlListSort = DirectCast(udtDtlListSort, Boolean)
            End If

            Dim allPos As List(Of Integer) = _foodDatasetEntity.KeysToPositions(allKeys, dtlListSort)
            ' Like SearchForUPC, this stores the positions before raising the node selection.
            WriteStateVariables(allPos)
            Dim e As New EventArgs(Of String)
            e.Data = "nodeProductDetails"
            RaiseEvent SelectTreeNodeByName(Me, e)

        End Sub
        'clear the error message display for this function
        Friend Sub ClearAllErrors()
            ' Raising SendMessages with an empty list replaces whatever messages were shown.
            Dim errMsgs As New ClientList(Of cErrorMessage)
            RaiseEvent SendMessages(Me, New EventArgs(Of ClientList(Of cErrorMessage))(errMsgs))
        End Sub

        ''' <summary>
        ''' Registers the translator set with the translator service and returns the same instances,
        ''' so RemoveTranslators can unregister exactly these. The two dataset-level translators
        ''' take the session ID. The others take the ID from GetStfpID and the user-name map, except
        ''' the two host file record translators, which take no arguments.
        ''' </summary>
        Private Function RegisterTranslators() As List(Of IEntityTranslator)
            Dim udtLoginService As LoginController.Interface.Services.ILoginService = WorkItem.Services.Get(Of LoginController.Interface.Services.ILoginService)(True)
            Dim stfpId As Guid = udtLoginService.GetStfpID
            Dim sessId As Guid = udtLoginService.GetSessionID
            Dim userNames As Dictionary(Of Guid, String) = udtLoginService.GetUserNames()

            Dim udtTranslatorList As New List(Of IEntityTranslator)
            Dim udtTranslator As IEntityTranslator
            Dim udtTranslatorService As IEntityTranslatorService = WorkItem.Services.Get(Of IEntityTranslatorService)(True)

            udtTranslator = New EntityTranslators.FoodDatasetTranslator(sessId)
            udtTranslatorList.Add(udtTranslator)
            udtTranslatorService.RegisterEntityTranslator(udtTranslator)

            udtTranslator = New EntityTranslators.FoodCategoryTranslator(stfpId, userNames)
            udtTranslatorList.Add(udtTranslator)
            udtTranslatorService.RegisterEntityTranslator(udtTranslator)

            udtTranslator = New EntityTranslators.ManufacturerTranslator(stfpId, userNames)
            udtTranslatorList.Add(udtTranslator)
            udtTranslatorService.RegisterEntityTranslator(udtTranslator)

            udtTranslator = New EntityTranslators.ContainerPeerGroupTranslator(stfpId, userNames)
            udtTranslatorList.Add(udtTranslator)
            udtTranslatorService.RegisterEntityTranslator(udtTranslator)

            udtTranslator = New EntityTranslators.DetailProductPeerGroupTranslator(stfpId, userNames)
            udtTranslatorList.Add(udtTranslator)
            udtTranslatorService.RegisterEntityTranslator(udtTranslator)

            udtTranslator = New EntityTranslators.DetailProductAPLTypeTranslator(stfpId, userNames)
            udtTranslatorList.Add(udtTranslator)
            udtTranslatorService.RegisterEntityTranslator(udtTranslator)

            udtTranslator = New EntityTranslators.DetailProductTranslator(stfpId, userNames)
            udtTranslatorList.Add(udtTranslator)
            udtTranslatorService.RegisterEntityTranslator(udtTranslator)

            udtTranslator = New EntityTranslators.ProdContainerTranslator(stfpId, userNames)
            udtTranslatorList.Add(udtTranslator)
            udtTranslatorService.RegisterEntityTranslator(udtTranslator)

            udtTranslator = New EntityTranslators.ProductTranslator(stfpId, userNames)
            udtTranslatorList.Add(udtTranslator)
            udtTranslatorService.RegisterEntityTranslator(udtTranslator)

            udtTranslator = New EntityTranslators.PeerGroupTranslator(stfpId, userNames)
            udtTranslatorList.Add(udtTranslator)
            udtTranslatorService.RegisterEntityTranslator(udtTranslator)

            udtTranslator = New EntityTranslators.UPCDetailHostFileRecordTranslator()
            udtTranslatorList.Add(udtTranslator)
            udtTranslatorService.RegisterEntityTranslator(udtTranslator)

            udtTranslator = New EntityTranslators.UPCPricingHostFileRecordTranslator()
            udtTranslatorList.Add(udtTranslator)
            udtTranslatorService.RegisterEntityTranslator(udtTranslator)

            ' The file-trace translators are added only in EBT mode, the same condition under
            ' which Save runs its pricing check.
            If Me.StateFoodDeliveryType = "EBT" Then
                udtTranslator = New EntityTranslators.FileTraceDatasetTranslator(sessId)
                udtTranslatorList.Add(udtTranslator)
                udtTranslatorService.RegisterEntityTranslator(udtTranslator)

                udtTranslator = New EntityTranslators.FileTraceTranslator(stfpId, userNames)
                udtTranslatorList.Add(udtTranslator)
                udtTranslatorService.RegisterEntityTranslator(udtTranslator)
            End If

            Return (udtTranslatorList)
        End Function

        ''' <summary>
        ''' Each instance is removed from the translator service that the work item returns,
        ''' mirroring RegisterTranslators. Call it from a Finally block so a failed translation does
        ''' not leave the translators registered.
        ''' </summary>
        Private Sub RemoveTranslators(ByVal translators As List(Of IEntityTranslator))
            Dim udtTranslatorService As IEntityTranslatorService = WorkItem.Services.Get(Of IEntityTranslatorService)(True)
            For Each udtTranslator As IEntityTranslator In translators
                udtTranslatorService.RemoveEntityTranslator(udtTranslator)
                udtTranslator = Nothing
            Next udtTranslator

        End Sub
        'fill _uomCodeDescs from UOMCodes
        Private Sub GetCodeDescriptions()
            ' Clearing first makes repeated calls rebuild the map. When a code appears twice, the
            ' first description is kept.
            _uomCodeDescs.Clear()
            For Each udtCode As cCode In UOMCodes
                If (Not _uomCodeDescs.ContainsKey(udtCode.AssignedCd)) Then
                    _uomCodeDescs.Add(udtCode.AssignedCd, udtCode.LongDc)
                End If
            Next udtCode
        End Sub
        'set local variables from retrieved entities
        Private Sub GetStateVariables()

            ' An entity already in the shared state is reused as is, so edits made in other food
            ' views carry over. Only when the key is missing is the full set loaded from the
            ' service.
            Dim udtFoodDatasetEntity As Object = WorkItem.State("FoodDatasetEntity")
            If (udtFoodDatasetEntity Is Nothing) Then
                Dim entService As Services.FoodManagement.BusinessObjects.FoodDatasetEntity

                ' The status text is shown before the blocking GetFoods call, and "Ready" only
                ' after the entity is stored.
                DisplayStatus("Loading Food ....")

                entService = _foodManagementService.GetFoods()

                Dim regTrans As List(Of IEntityTranslator) = RegisterTranslators()
                Try

                ' Translators are registered before translating because the translator service
                ' needs them to convert the service dataset into cFoodDatasetEntity.
                _foodDatasetEntity = _translator.Translate(Of cFoodDatasetEntity)(entService)

                entService.Dispose()
                entService = Nothing

                Finally
                RemoveTranslators(regTrans)
                End Try

                WorkItem.State("FoodDatasetEntity") = Me._foodDatasetEntity
                DisplayStatus("Ready")
            Else
                _foodDatasetEntity = CType(udtFoodDatasetEntity, cFoodDatasetEntity)
            End If

        End Sub

        ''' <summary>
        ''' Stores the navigator positions and the IncludeAllUPCDetails flag. CheckAndSave removes
        ''' "NavigatorPositions" when the user leaves the food module with nothing left to save.
        ''' </summary>
        Private Sub WriteStateVariables(ByVal allPos As List(Of Integer))
            WorkItem.State("NavigatorPositions") = allPos
            WorkItem.State("IncludeAllUPCDetails") = "Yes"

        End Sub

        ' Common method for Set User's Profile 
        Friend Function SetSecurity(ByVal viewName As String) As IUnitAccess
            Dim udtSecurityProfile As IUnitAccess
            ' The permission is looked up by view name from the security service the work item
            ' returns.
            udtSecurityProfile = WorkItem.Services.Get(Of SecurityController.Interface.Services.ISecurityService)(True).GetUnitPermission(viewName)
            Return udtSecurityProfile
        End Function

        Private Sub DisplayStatus(ByVal statusMessage As String)
            ' Fires the "StatusUpdate" topic on the root work item with global scope. DoEvents
            ' then processes pending UI messages so the text shows before the next blocking call.
            WorkItem.RootWorkItem.EventTopics("StatusUpdate").Fire(Me, New EventArgs(Of String)(statusMessage), Nothing, PublicationScope.Global)
            Application.DoEvents()
        End Sub

#End Region

    End Class
End Namespace
