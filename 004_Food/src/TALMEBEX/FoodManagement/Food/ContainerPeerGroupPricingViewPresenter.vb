' Drives a screen for editing per-container peer group pricing rows held in a cFoodDatasetEntity.
' OnViewReady loads the entity from WorkItem state or from the food management service, fills in
' peer group numbers and each container's filtered row list, then binds the view at the stored
' navigator positions. Edits pass through DoFullValidation, whose Validate overloads fill the
' shared _strErrorMsg buffer that Save and CheckAndSave read to decide whether to go on. Save
' translates the entity with translators registered only for that call, sends it to the service
' and rebuilds the local entity from the result. Closing either keeps or clears the shared state,
' depending on whether the Food node was selected.
Imports com = Microsoft.Practices.CompositeUI.EventBroker
Imports TALMEBEX.Services.FoodManagement.BusinessObjects
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.Services

Namespace TALMEBEX.FoodManagement.Food
    ''' <summary>
    ''' Reads the current category, subcategory and container through the View's CurrentBound
    ''' properties each time a method runs, so results depend on what the view has bound at that
    ''' moment.
    ''' </summary>
    Public Class ContainerPeerGroupPricingViewPresenter
        Inherits Presenter(Of IContainerPeerGroupView)
#Region "Private Properties"
        ''' <summary>
        ''' The working copy of all food data. It is replaced after a load and after each successful
        ''' save, and it is shared through WorkItem.State under the key FoodDatasetEntity.
        ''' </summary>
        Private _foodDatasetEntity As cFoodDatasetEntity
        Private _foodManagementService As FoodManagementProxyService.IFoodManagementProxyService
        Private _errorService As ErrorMessageController.Interface.Services.IErrorMessageService
        Private _translator As IEntityTranslatorService
        ''' <summary>
        ''' Collects the text of every validation message. DoFullValidation clears it at the start
        ''' of each call, and both Validate overloads append to it. Save and CheckAndSave read it,
        ''' and any content blocks saving or closing.
        ''' </summary>
        Private _strErrorMsg As New System.Text.StringBuilder
        Private _systemParmService As SystemParameterController.Interface.Services.ISystemParameterService
        Private _cacheConfigService As CacheConfigController.Interface.Services.ICacheConfigService
        ''' <summary>
        ''' Set by the Food Node Selected subscription. It decides whether closing keeps the shared
        ''' state and checks only pending errors, or prompts to save and clears the state. It is
        ''' reset to False after each PrepareToClose and whenever CheckAndSave refuses to close.
        ''' </summary>
        Private _foodModuleSelected As Boolean
        ''' <summary>
        ''' Empty means the value has not been loaded yet; see EBTDeliveryType.
        ''' </summary>
        Private _ebtDeliveryType As String = String.Empty

        ''' <summary>
        ''' Start positions are the navigator positions restored from state when the view opened.
        ''' WriteStateVariables compares them with the current positions.
        ''' </summary>
        Private _recStartPosCategory As Integer = 0
        Private _recStartPosSubcategory As Integer = 0
        Private _recStartPosContainer As Integer = 0
        Private _recStartPosProdDtl As Integer = 0
        ''' <summary>
        ''' Current positions start out equal to the start positions and are then updated by the
        ''' view through the RecPos properties.
        ''' </summary>
        Private _recPosCategory As Integer = 0  'Record position of the current Category
        Private _recPosSubcategory As Integer = 0 'Record position of the current Subcategory
        Private _recPosContainer As Integer = 0 'Record position of the current Container
        ''' <summary>
        ''' True when the last row-level validation found a peer group with no row effective today
        ''' or earlier, an error that spans several rows rather than one field.
        ''' </summary>
        Private _multiRowErrors As Boolean = False
        ''' <summary>
        ''' The container that was bound when Save started. EndSave rebinds to its ID because the
        ''' entity itself is replaced during the save.
        ''' </summary>
        Private _savedItem As cProdContainer = Nothing
        ''' <summary>
        ''' Nothing means the pricing state type has not been read yet.
        ''' </summary>
        Private _vendorPricingType As String
#End Region
#Region "Events"
        ''' <summary>
        ''' Published under the topic ShowMessages. It carries the error list from each validation,
        ''' or an empty list when the user declines to save.
        ''' </summary>
        <com.EventPublication("ShowMessages")> _
        Public Event SendMessages As EventHandler(Of Infrastructure.Interface.EventArgs(Of ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage)))

        ''' <summary>
        ''' Asks the navigation tree to select a node by name. It is used to return the user to this
        ''' screen's node when a close is cancelled.
        ''' </summary>
        <com.EventPublication("Select Treenode By Name")> _
        Public Event SelectTreeNodeByName As EventHandler(Of Infrastructure.Interface.EventArgs(Of String))
#End Region

#Region "Event Subscriptions"
        ''' <summary>
        ''' Both close topics run on the UI thread and share CloseMyView, which can refuse to close
        ''' by writing False into e.Data.
        ''' </summary>
        <com.EventSubscription("CloseYourView", Thread:=com.ThreadOption.UserInterface)> _
        Public Sub OnCloseMyView(sender As Object, e As Infrastructure.Interface.EventArgs(Of Boolean))
            CloseMyView(e)
        End Sub

        <com.EventSubscription("Close", Thread:=com.ThreadOption.UserInterface)> _
        Public Sub OnClose(sender As Object, e As Infrastructure.Interface.EventArgs(Of Boolean))
            CloseMyView(e)
        End Sub

        ''' <summary>
        ''' Records that the user moved within the Food module, so the next close keeps state
        ''' instead of prompting.
        ''' </summary>
        <com.EventSubscription("Food Node Selected", Thread:=com.ThreadOption.UserInterface)> _
        Public Sub SetFoodModuleSelected(sender As Object, ByVal e As System.EventArgs)
            _foodModuleSelected = True
        End Sub

#End Region

#Region "Constructor"
        ''' <summary>
        ''' The CompositeUI container injects both services. _translator converts between the local
        ''' entity and the service dataset in both directions.
        ''' </summary>
        Public Sub New(<Microsoft.Practices.CompositeUI.ServiceDependency()> ByVal foodmanagementService As FoodManagementProxyService.IFoodManagementProxyService, _
                        <Microsoft.Practices.CompositeUI.ServiceDependency()> ByVal translator As IEntityTranslatorService)
            _translator = translator
            _foodManagementService = foodmanagementService
        End Sub

#End Region

#Region "Services Wire-up"
        ''' <summary>
        ''' Injected after construction. Every system parameter property below reads through this
        ''' service.
        ''' </summary>
        <Microsoft.Practices.CompositeUI.ServiceDependency()> _
        Public WriteOnly Property SystemParmService() As SystemParameterController.Interface.Services.ISystemParameterService
            Set(ByVal value As SystemParameterController.Interface.Services.ISystemParameterService)
                _systemParmService = value
            End Set
        End Property

        <Microsoft.Practices.CompositeUI.ServiceDependency()> _
        Public WriteOnly Property CacheConfigService() As CacheConfigController.Interface.Services.ICacheConfigService
            Set(ByVal value As CacheConfigController.Interface.Services.ICacheConfigService)
                _cacheConfigService = value
            End Set
        End Property
#End Region

#Region "Internal Properties"
        ''' <summary>
        ''' Exposes the working entity to the view. The reference changes after a save, so a copy
        ''' held across a save points at the old entity.
        ''' </summary>
        Friend ReadOnly Property Data() As cFoodDatasetEntity
            Get
                Return _foodDatasetEntity
            End Get
        End Property

        ''' <summary>
        ''' Built fresh on every access by copying the entity's peer groups into a new list, so
        ''' adding to or removing from the result does not change the entity's own list.
        ''' </summary>
        Friend ReadOnly Property PeerGroups() As ClientList(Of cPeerGroup)
            Get
                Dim pgList As New ClientList(Of cPeerGroup)
                For Each pg As cPeerGroup In _foodDatasetEntity.cPeerGroupList
                    pgList.Add(pg)
                Next
                ' Add an "inactive" peer group with a zero ID and out-of-sequence PeerGroupNumber
                ' used in the event a user attempts to search on a non-existent or inactive (user-entered) peer group number
                Dim inactivePG As New cPeerGroup
                ' The placeholder sits at index 0. Because its Status is A, it also appears in
                ' ActivePeerGroups.
                inactivePG.ID = Guid.Empty
                inactivePG.PeerGroupNumber = 0
                inactivePG.Status = "A"
                pgList.Insert(0, inactivePG)
                Return pgList
            End Get
        End Property


        ''' <summary>
        ''' Filters a newly built PeerGroups list by passing FindIntheList a Status criterion of A,
        ''' with matches placed in activePGList. Each access therefore builds two lists.
        ''' </summary>
        Friend ReadOnly Property ActivePeerGroups() As ClientList(Of cPeerGroup)
            Get
                Dim activePGList As New ClientList(Of cPeerGroup)
                PeerGroups.FindIntheList(New Hashtable(New Dictionary(Of Object, Object) From {{"Status", "A"}}), activePGList)
                Return activePGList
            End Get
        End Property

        ''' <summary>
        ''' Read from the system parameter service on every access, with no caching. Save and
        ''' RegisterTranslators compare it with EBT.
        ''' </summary>
        Friend ReadOnly Property StateFoodDeliveryType() As String
            Get
                Dim sysparm As SystemParameterController.Interface.BusinessEntities.cSystemParameter
                sysparm = _systemParmService.GetSystemParameter("System.FoodBenefitDeliveryMethod")
                Return sysparm.CharacterValue
            End Get
        End Property

        ''' <summary>
        ''' Cached after the first value that is not blank. A blank or whitespace result is fetched
        ''' again on the next access.
        ''' </summary>
        Protected ReadOnly Property EBTDeliveryType() As String
            Get
                If String.IsNullOrWhiteSpace(_ebtDeliveryType) Then
                    Dim sysparm As SystemParameterController.Interface.BusinessEntities.cSystemParameter
                    sysparm = _systemParmService.GetSystemParameter("EBT.EBTDeliveryMethod")
                    _ebtDeliveryType = sysparm.CharacterValue
                End If
                Return _ebtDeliveryType
            End Get
        End Property

        ''' <summary>
        ''' The factor used by CreateContainerPeerGroupPricing for peer groups outside the
        ''' special-number and Cash Value Voucher cases. It is read on every access.
        ''' </summary>
        Friend ReadOnly Property DefaultSystemFactor() As Decimal
            Get
                Dim sysparm As SystemParameterController.Interface.BusinessEntities.cSystemParameter
                sysparm = _systemParmService.GetSystemParameter("Food.DefaultSystemFactor")
                Return sysparm.DecimalValue.Value
            End Get
        End Property

        Friend ReadOnly Property FoodPricingStateType() As String
            Get
                ' The value is cached on the first access. A missing parameter, or one with no character
                ' value, leaves the default SD code.
                If _vendorPricingType Is Nothing Then
                    _vendorPricingType = WICExtensions.WICExtensions.AssignCode("SD")
                    Dim sysparm As SystemParameterController.Interface.BusinessEntities.cSystemParameter
                    sysparm = _systemParmService.GetSystemParameter("Vendor.PricingStateType")
                    If sysparm IsNot Nothing AndAlso sysparm.CharacterValue IsNot Nothing Then
                        _vendorPricingType = sysparm.CharacterValue
                    End If
                End If
                Return _vendorPricingType
            End Get
        End Property

        ''' <summary>
        ''' The special peer group number. CreateContainerPeerGroupPricing and
        ''' VerifyPGContainerMayBeDeleted compare against it, and the row-level Validate stamps it
        ''' on new rows. It is read on every access.
        ''' </summary>
        Friend ReadOnly Property WIC50PctPeerGroupNbr() As Integer
            Get
                Dim sysparm As SystemParameterController.Interface.BusinessEntities.cSystemParameter
                sysparm = _systemParmService.GetSystemParameter("Vendor.WIC50%PeerGroupNbr")
                Return sysparm.IntegerValue.Value
            End Get
        End Property

        ''' <summary>
        ''' The name shown instead of the special peer group number. It is passed to
        ''' PopulatePeerGroupDisplayNumbers and used in the delete-refusal message.
        ''' </summary>
        Friend ReadOnly Property WIC50PctName() As String
            Get
                Dim sysparm As SystemParameterController.Interface.BusinessEntities.cSystemParameter
                sysparm = _systemParmService.GetSystemParameter("Vendor.WIC50%Name")
                Return sysparm.CharacterValue
            End Get
        End Property

        ''' <summary>
        ''' The view writes these three positions as the user navigates, and WriteStateVariables
        ''' persists them.
        ''' </summary>
        Friend Property RecPosCategory() As Integer
            Get
                Return _recPosCategory
            End Get
            Set(ByVal value As Integer)
                _recPosCategory = value
            End Set
        End Property

        Friend Property RecPosSubcategory() As Integer
            Get
                Return _recPosSubcategory
            End Get
            Set(ByVal value As Integer)
                _recPosSubcategory = value
            End Set
        End Property

        Friend Property RecPosContainer() As Integer
            Get
                Return _recPosContainer
            End Get
            Set(ByVal value As Integer)
                _recPosContainer = value
            End Set
        End Property

        ''' <summary>
        ''' Set only by the three-argument Validate overload, and reset at the start of each of its
        ''' calls.
        ''' </summary>
        Friend ReadOnly Property MultiRowErrors() As Boolean
            Get
                Return _multiRowErrors
            End Get
        End Property

#End Region

#Region "Base Method Calls"
        ''' <summary>
        ''' Add tasks when view is ready
        ''' </summary>
        ''' <remarks></remarks>
        Public Overrides Sub OnViewReady()
            ' Base setup runs first, outside the Try, so a failure there happens before the mouse
            ' is locked.
            MyBase.OnViewReady()
            ' The steps must run in this order. GetStateVariables must load the entity before peer
            ' group numbers are filled in, and the filtered lists must exist before BindData shows
            ' them. The Finally unlocks the mouse even if loading throws.
            Try
                ' Set the MouseControler Display
                LockMouse()

                ' Add Save 
                MyBase.AddSaveTask("Save", "&Save")

                ' Get packaged data
                GetStateVariables()

                ' add additional rows for each Peer Group Twice weekly and Crossover and Monthly
                _foodDatasetEntity.PopulatePeerGroupDisplayNumbers(WIC50PctPeerGroupNbr, WIC50PctName)

                ' Set Container Peer Group PG Number
                _foodDatasetEntity.PopulateContainerPeerGroupPGNumbers()

                ' Initialize the Filtered Detail Product Peer Group list
                InitializeFilteredLists(_foodDatasetEntity)

                ' Bind the data
                View.BindData(_recStartPosCategory, _recStartPosSubcategory, _recStartPosContainer)

                'Show System Messages
                ShowSystemMessage()

            Finally
                ' Rset the MouseControler Display
                UnLockMouse()
            End Try
        End Sub

        ''' <summary>
        ''' Save
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Protected Overrides Function Save() As Boolean
            ' Returns True when no error text is pending and no new UPC would trigger automatic
            ' default pricing, whether or not anything needed saving. Otherwise it shows the
            ' messages and returns False.
            Dim result As Boolean = True

            ' SetFocus runs before _strErrorMsg is read, and the entity goes into WorkItem state
            ' before any check, so edits stay in state even when the save is refused.
            Try
                ' Set the MouseControler Display
                LockMouse()

                ' Force a focus error and return false if there is one 
                View.SetFocus()

                ' Save workitem state
                WorkItem.State("FoodDatasetEntity") = _foodDatasetEntity

                ' Stays empty unless the EBT check finds new UPCs. Any text here blocks the save,
                ' just as validation errors do.
                Dim missingPricingText As String = String.Empty

                ' Check for pricing added to a new UPC against the automatic update categories when the EBT Delivery Method is used
                If StateFoodDeliveryType = "EBT" Then
                    ' InitializeAutomaticUpdates runs before NewUPCNoPGPricingTbl is read just
                    ' below.
                    _foodDatasetEntity.InitializeAutomaticUpdates(FoodPricingStateType)
                    'See if any new products with pricing will cause automatic default pricing
                    If _foodDatasetEntity.NewUPCNoPGPricingTbl.Count > 0 Then
                        ' Joins the UPC values into readable text: one value gives A, two give A
                        ' and B, three give A, B and C. Select Case takes the first matching
                        ' branch, so a single entry goes to Case 1 rather than to the Count case.
                        Dim i As Integer = 0
                        Dim upcList As String = String.Empty
                        For Each upc As DictionaryEntry In _foodDatasetEntity.NewUPCNoPGPricingTbl
                            i += 1
                            Select Case i
                                Case 1
                                    upcList = CStr(upc.Value)
                                Case _foodDatasetEntity.NewUPCNoPGPricingTbl.Count
                                    upcList = upcList & (" and " & upc.Value)
                                Case Else
                                    upcList = upcList & (", " & upc.Value)
                            End Select
                        Next
                        ' Message 30023 is formatted with the joined UPC list. The trailing line
                        ' break separates it from any validation text shown alongside it.
                        Dim missingPricingMessage As ErrorMessageController.Interface.BusinessEntities.cErrorMessage = WorkItem.Services.Get(Of ErrorMessageController.Interface.Services.IErrorMessageService)(True).GetErrorMessage(30023)
                        missingPricingMessage.PublicErrorDc = String.Format(missingPricingMessage.PublicErrorDc, upcList)
                        missingPricingText = missingPricingMessage.PublicErrorDc & vbCrLf
                    End If
                End If


                ' Saving goes ahead only when both the validation buffer and the missing-pricing
                ' text are empty. Otherwise control falls through to the message box below.
                If _strErrorMsg Is Nothing OrElse _strErrorMsg.Length <= 0 Then
                    If String.IsNullOrEmpty(missingPricingText) Then
                        ' Captured before the entity is replaced, so EndSave can find the same
                        ' container by ID.
                        _savedItem = View.CurrentBoundItem
                        ' Display Status
                        DisplayStatus("Saving Food Changes...")

                        'Save each item, if necessary
                        If _foodDatasetEntity.CheckIfSaveNeeded() Then

                            ' Call method to check for Delete after pricing effective date when food delivery type of EBT
                            _foodDatasetEntity.HasDetailProductOrDPPeerGroupChanged(EBTDeliveryType)

                            'Demarcate the data to be saved
                            StopReportingChanges(_foodDatasetEntity)
                            ' Rows reported as unchanged are dropped from the working entity
                            ' before translation. The entity is then rebuilt from the service
                            ' result below instead of being reused.
                            _foodDatasetEntity.RemoveUnchanged()

                            ' Prepare the view
                            View.PrepareToSave()

                            'Save data
                            Dim translators As List(Of IEntityTranslator) = RegisterTranslators()
                            ' The translators registered just above must be removed whatever
                            ' happens, so the Finally calls RemoveTranslators even if translation
                            ' or the service call throws.
                            Try
                            Dim dataset As Services.FoodManagement.BusinessObjects.FoodDatasetEntity = _translator.Translate(Of Services.FoodManagement.BusinessObjects.FoodDatasetEntity)(_foodDatasetEntity)
                            ' When the service returns no dataset, the entity is reloaded through
                            ' GetFoods instead. Either way _foodDatasetEntity is replaced after
                            ' the call.
                            Dim savedDataSet As Services.FoodManagement.BusinessObjects.FoodDatasetEntity = _foodManagementService.SaveFoods(dataset)

                            ' Use the returned dataset to execute common cache methods
                            If savedDataSet IsNot Nothing Then
                                ' Assign the returned dataset
                                _foodDatasetEntity = _translator.Translate(Of cFoodDatasetEntity)(savedDataSet)
                            Else
                                ' get data from the Cache
                                _foodDatasetEntity = _translator.Translate(Of cFoodDatasetEntity)(_foodManagementService.GetFoods)
                            End If
                            dataset.Dispose()
                            dataset = Nothing
                            Finally
                            RemoveTranslators(translators)
                            End Try

                            'Notify the Configuration Service that the food rules changed.
                            _cacheConfigService.UpdateFoodRule()


                            ' Reinitialize values that are assigned in OnViewReady
                            ' add additional rows for each Peer Group Twice weekly and Crossover and Monthly
                            _foodDatasetEntity.PopulatePeerGroupDisplayNumbers(WIC50PctPeerGroupNbr, WIC50PctName)

                            ' Set Container Peer Group PG Number
                            _foodDatasetEntity.PopulateContainerPeerGroupPGNumbers()

                            InitializeFilteredLists(_foodDatasetEntity)

                            ' State is written again because the earlier entry still points at the
                            ' entity that was just replaced.
                            WorkItem.State("FoodDatasetEntity") = _foodDatasetEntity
                        End If

                        'Show status
                        DisplayStatus("Ready")

                        ' Returning from inside the Try still runs the Finally, so the mouse is
                        ' unlocked on this path too.
                        Return True

                    End If
                End If

                ' Display error message
                If _strErrorMsg Is Nothing OrElse _strErrorMsg.Length <= 0 Then
                    ' Reached with no validation text, so only the missing-pricing text is shown.
                    ' The Else branch shows both together.
                    MessageBox.Show(missingPricingText, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show(_strErrorMsg.ToString & missingPricingText, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                Return False

            Finally
                ' Set the MouseControler Display
                UnLockMouse()

            End Try

            Return result
        End Function

        ''' <summary>
        ''' Rebinds after a completed save. It binds by the saved container's ID when one was bound,
        ''' and otherwise at the start positions restored when the view opened. The base call runs
        ''' whatever the outcome.
        ''' </summary>
        Protected Overrides Sub EndSave(ByVal isDone As Boolean)
            If isDone Then
                If _savedItem IsNot Nothing Then
                    ' Find the entity that was saved and rebind with new values
                    View.BindData(_savedItem.ID)
                Else
                    ' Assume they are adding stuff and rebind the grid
                    View.BindData(_recStartPosCategory, _recStartPosSubcategory, _recStartPosContainer)
                End If
            End If
            MyBase.EndSave(isDone)
        End Sub

        ''' <summary>
        ''' Prepare to close
        ''' </summary>
        Protected Overrides Sub PrepareToClose()
            MyBase.PrepareToClose()

            ' Prepare the view for closing
            View.PrepareToClose()

            ' When the Food node was selected, the navigator positions are written so reopening
            ' this screen restores them. Otherwise both state entries are removed, so the next
            ' GetStateVariables reloads from the service and starts at position zero.
            If _foodModuleSelected Then
                ' Store the last record positions in state
                WriteStateVariables()
            Else
                ' Remove state variables
                WorkItem.State.Remove("FoodDatasetEntity")
                WorkItem.State.Remove("NavigatorPositions")
            End If
            ' Reset indicator for next use of the presenter
            _foodModuleSelected = False
        End Sub

        ''' <summary>
        ''' Decides whether the view may close. The entity is stored in state first, so edits are
        ''' kept even if the user cancels.
        ''' </summary>
        Protected Function CheckAndSave() As Boolean
            ' Force a focus error and return false if there is one 
            View.SetFocus()
            Dim mayClose As Boolean = False

            ' Save workitem state
            WorkItem.State("FoodDatasetEntity") = _foodDatasetEntity

            ' Check and Save.
            ' When the Food module has been selected, only pending errors are checked.
            ' When the Food module has not been selected, the user will be prompted to
            ' determine whether they wish to save before the presenter closes

            If _foodModuleSelected Then
                ' Within the Food module, saving is put off and only pending validation text
                ' blocks the close.
                mayClose = _strErrorMsg Is Nothing OrElse _strErrorMsg.Length <= 0
                If Not mayClose Then
                    ' Display error message
                    MessageBox.Show(_strErrorMsg.ToString, "Save Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                ' Message 9041 is shown as a Yes/No/Cancel prompt. Yes closes only if Save
                ' succeeds. No closes without saving and raises SendMessages with an empty list.
                ' Cancel keeps the view open and reselects this screen's tree node.
                If _foodDatasetEntity.HasChanges Then
                    Dim saveErrMsg As String = WorkItem.Services.Get(Of ErrorMessageController.Interface.Services.IErrorMessageService)(True).GetErrorMessage(9041).PublicErrorDc
                    Select Case MessageBox.Show(saveErrMsg, "Save Confirmation", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                        Case DialogResult.Yes
                            mayClose = Save()
                        Case DialogResult.No
                            Dim e As New Infrastructure.Interface.EventArgs(Of ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage))(New ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage))
                            RaiseEvent SendMessages(Me, e)
                            mayClose = True
                        Case DialogResult.Cancel
                            Dim e As New Infrastructure.Interface.EventArgs(Of String)
                            e.Data = "nodePeerGroupPricing"
                            RaiseEvent SelectTreeNodeByName(Me, e)
                            mayClose = False
                    End Select
                Else
                    mayClose = True
                End If
            End If

            ' A refused close resets the flag, so the next close attempt goes through the save
            ' prompt unless the Food node is selected again.
            If Not mayClose Then
                _foodModuleSelected = False
            End If
            Return mayClose
        End Function

        ''' <summary>
        ''' Tears down in a fixed order: close the view, drop the entity reference, remove the Save
        ''' task and system message, dispose the view if it is IDisposable, and finally dispose the
        ''' presenter itself. Nothing should use the presenter after this call.
        ''' </summary>
        Public Sub OnCloseView()
            ' Close the view
            CloseView()


            ' Remove the fooddataset entity from Dynamic Memory to free up memory.
            _foodDatasetEntity = Nothing


            ' Remove Save
            RemoveSaveTask()

            ' Remove System Message
            RemoveSystemMessage()


            If TypeOf View Is IDisposable Then
                DirectCast(View, IDisposable).Dispose()
            End If

            Me.Dispose()

        End Sub
#End Region

#Region "Common Methods"
        ''' <summary>
        ''' Populate a container peer group
        ''' </summary>
        ''' <param name="pgID"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Function CreateContainerPeerGroupPricing(ByVal pgID As Guid) As cContainerPeerGroup
            ' Builds a new row for the bound container and peer group pgID. For the special peer
            ' group or a Cash Value Voucher category, the factor is 1 when the pricing state type
            ' is PCT and 0 when it is SD. Any other type leaves the Decimal default of 0. All
            ' other cases take DefaultSystemFactor.
            Dim factor As Decimal

            ' Get the peer group number
            Dim pgNbr As Byte = _foodDatasetEntity.GetPGNumberForID(pgID)

            If pgNbr = WIC50PctPeerGroupNbr OrElse _
               (View.CurrentBoundCategory.CashValueVoucherIn.HasValue AndAlso View.CurrentBoundCategory.CashValueVoucherIn.Value) Then
                If WICExtensions.WICExtensions.IsEqual(FoodPricingStateType, "PCT") Then
                    factor = 1
                ElseIf WICExtensions.WICExtensions.IsEqual(FoodPricingStateType, "SD") Then
                    factor = 0
                End If
            Else
                factor = DefaultSystemFactor
            End If

            ' A price is set only for Cash Value Voucher categories. It comes from PreparedSizeNr
            ' when present and from UnitsPerContainerNr otherwise. A WHOL subcategory divides by
            ' 100 and rounds to four places, so 250 becomes 2.5. Other categories keep 0. The
            ' row-level Validate repeats the same rule for new rows.
            Dim price As Decimal = 0
            If View.CurrentBoundCategory.CashValueVoucherIn.HasValue Then
                If View.CurrentBoundCategory.CashValueVoucherIn.Value Then
                    If View.CurrentBoundItem.PreparedSizeNr.HasValue Then
                        If View.CurrentBoundSubcategory.DecimalBasedIssuanceCd = "WHOL" Then
                            price = Math.Round(View.CurrentBoundItem.PreparedSizeNr.Value / 100D, 4)
                        Else
                            price = View.CurrentBoundItem.PreparedSizeNr.Value
                        End If
                    Else
                        If View.CurrentBoundSubcategory.DecimalBasedIssuanceCd = "WHOL" Then
                            price = Math.Round(View.CurrentBoundItem.UnitsPerContainerNr / 100D, 4)
                        Else
                            price = View.CurrentBoundItem.UnitsPerContainerNr
                        End If
                    End If
                End If
            End If

            Return New cContainerPeerGroup(True, View.CurrentBoundItem.ID, pgID, pgNbr, factor, price)
        End Function

        ''' <summary>
        ''' Writes the outcome into e.Data, where the event's publisher can read it, and tears down
        ''' only when closing is allowed.
        ''' </summary>
        Private Sub CloseMyView(ByVal e As Infrastructure.Interface.EventArgs(Of Boolean))
            ' Get the IControlView to check and save from
            e.Data = CheckAndSave()
            If e.Data Then
                OnCloseView()
            End If
        End Sub

        ''' <summary>
        ''' Validation method used when adding, deleting and updating
        ''' </summary>
        ''' <param name="pc"></param>
        ''' <param name="cpg"></param>
        ''' <param name="ignoreValidation"></param>
        ''' <param name="ignoreGroupValidation"></param>
        ''' <returns></returns>
        Public Function DoFullValidation(ByVal pc As cProdContainer, _
                             ByVal cpg As cContainerPeerGroup, _
                             ByVal ignoreValidation As Boolean, _
                             ByVal ignoreGroupValidation As Boolean) As Byte

            ' Returns a bit code: 1 when the container-level duplicate check found errors, plus 2
            ' when the row-level checks added any, giving 0 to 3. For example, one duplicate
            ' followed by two field errors gives errorcount 1 against a final count of 3, so 1 + 2
            ' = 3. With ignoreGroupValidation only 0 or 2 can occur, and with ignoreValidation the
            ' result is 0.
            Dim pgErrCd As Byte = 0
            Dim errors As New ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage)

            ' Cleared on each call, so Save and CheckAndSave see only the messages from the latest
            ' validation.
            _strErrorMsg.Clear()
            If Not ignoreValidation Then
                If Not ignoreGroupValidation Then
                    errors = Validate(pc)
                End If
                Dim errorcount As Integer = errors.Count
                If errorcount > 0 Then
                    pgErrCd = 1
                End If
                ' When the container check has already run, the row is validated without pc so its
                ' duplicate check is not repeated. Otherwise pc is passed so the row is checked
                ' against its sibling rows.
                If Not ignoreGroupValidation Then
                    errors = Validate(Nothing, cpg, errors)
                Else
                    errors = Validate(pc, cpg, errors)
                End If
                If errorcount <> errors.Count Then
                    pgErrCd += 2
                End If
            End If
            ' Raised in every case, with an empty list when ignoreValidation is True.
            RaiseEvent SendMessages(Me, New Infrastructure.Interface.EventArgs(Of ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage))(errors))
            Return pgErrCd
        End Function

        ''' <summary>
        ''' Validation method
        ''' </summary>
        ''' <param name="item"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function Validate(ByVal item As cProdContainer) _
            As ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage)

            ' Checks each new row in the container's filtered list against all rows in its full
            ' list. A match on both effective date and peer group ID reports message 30027. The
            ' IsNot test compares references, so a row never matches itself.
            Dim errorService As ErrorMessageController.Interface.Services.IErrorMessageService = WorkItem.Services.Get(Of ErrorMessageController.Interface.Services.IErrorMessageService)(True)
            Dim errors As New ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage)

            For Each cpg As cContainerPeerGroup In item.cContainerPeerGroupFilteredList
                If cpg.isNew AndAlso item.cContainerPeerGroupList.Where(Function(thisItem) thisItem IsNot cpg AndAlso thisItem.EffectiveDtDate.Equals(cpg.EffectiveDtDate) AndAlso thisItem.PG_ID.Equals(cpg.PG_ID)).Count > 0 Then
                    Dim errMsgValidPair As ErrorMessageController.Interface.BusinessEntities.cErrorMessage = errorService.GetErrorMessage(30027)
                    errMsgValidPair.PublicErrorDc = String.Format(errMsgValidPair.PublicErrorDc, "Container Peer Group Pricing", cpg.PeerGroupNumber.ToString, cpg.EffectiveDtDate.ToString("MM/dd/yyyy"))
                    _strErrorMsg.AppendLine(errMsgValidPair.PublicErrorDc)
                    errors.Add(errMsgValidPair)
                End If
            Next

            Return errors
        End Function

        ''' <summary>
        ''' Special validation method when adding or editing
        ''' validates a specific container peer group
        ''' </summary>
        ''' <param name="pc"></param>
        ''' <param name="item"></param>
        ''' <param name="errors"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function Validate(ByVal pc As cProdContainer, _
                                  ByVal item As cContainerPeerGroup, _
                                  ByVal errors As ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage)) _
        As ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage)

            Dim errorService As ErrorMessageController.Interface.Services.IErrorMessageService = WorkItem.Services.Get(Of ErrorMessageController.Interface.Services.IErrorMessageService)(True)
            ' Resets the multi-row flag. Only the peer group coverage check below sets it again.
            _multiRowErrors = False

            ' Key checks and value stamping apply only to new rows. Existing rows go straight to
            ' the field-based validation.
            If item.isNew Then
                'Make sure that the key fields (effective date and peer group) are unique
                If pc IsNot Nothing Then
                    If pc.cContainerPeerGroupList.Where(Function(thisItem) thisItem IsNot item AndAlso thisItem.EffectiveDtDate.Equals(item.EffectiveDtDate) AndAlso thisItem.PG_ID.Equals(item.PG_ID)).Count > 0 Then
                        Dim errMsgValidPair As ErrorMessageController.Interface.BusinessEntities.cErrorMessage = errorService.GetErrorMessage(30027)
                        errMsgValidPair.PublicErrorDc = String.Format(errMsgValidPair.PublicErrorDc, "Container Peer Group Pricing", item.PeerGroupNumber.ToString, item.EffectiveDtDate.ToString("MM/dd/yyyy"))
                        _strErrorMsg.AppendLine(errMsgValidPair.PublicErrorDc)
                        errors.Add(errMsgValidPair)
                    End If
                End If

                'WIC 50% PG processing.
                ' These values are stamped on new rows before the field-based validation below
                ' reads the item.
                item.WIC50PctPGNum = WIC50PctPeerGroupNbr
                item.FactoringType = FoodPricingStateType
                item.WIC50PctName = WIC50PctName

                ' Get the peer group number
                item.PeerGroupNumber = _foodDatasetEntity.GetPGNumberForID(item.PG_ID)

                ' Price for Cash Value Voucher Category
                Dim price As Decimal = 0
                ' The same Cash Value Voucher price rule as in CreateContainerPeerGroupPricing.
                ' The result is stored in ContainerDerivedPriceForCVV before the field-based
                ' validation runs.
                If View.CurrentBoundCategory.CashValueVoucherIn.HasValue AndAlso _
                    View.CurrentBoundCategory.CashValueVoucherIn.Value Then
                    If View.CurrentBoundItem.PreparedSizeNr.HasValue Then
                        If View.CurrentBoundSubcategory.DecimalBasedIssuanceCd = "WHOL" Then
                            price = Math.Round(View.CurrentBoundItem.PreparedSizeNr.Value / 100D, 4)
                        Else
                            price = View.CurrentBoundItem.PreparedSizeNr.Value
                        End If
                    Else
                        If View.CurrentBoundSubcategory.DecimalBasedIssuanceCd = "WHOL" Then
                            price = Math.Round(View.CurrentBoundItem.UnitsPerContainerNr / 100D, 4)
                        Else
                            price = View.CurrentBoundItem.UnitsPerContainerNr
                        End If
                    End If
                End If
                item.ContainerDerivedPriceForCVV = price

            End If

            'Field-based validation
            Dim result As ValidationResults = Validation.Validate(Of cContainerPeerGroup)(item)
            ' Each result message holds a numeric error code, which is looked up and formatted
            ' with the result's parameters. CInt throws if a message is not numeric, and the typed
            ' For Each variable throws if a result is not a WICValidationResult.
            For Each err As WICValidationResult In result
                Dim errMsgValidPair As ErrorMessageController.Interface.BusinessEntities.cErrorMessage = errorService.GetErrorMessage(CInt(err.Message))
                errMsgValidPair.PublicErrorDc = String.Format(errMsgValidPair.PublicErrorDc, err.Parameters)
                _strErrorMsg.AppendLine(errMsgValidPair.PublicErrorDc)
                errors.Add(errMsgValidPair)
            Next


            ' Peer Group Validation
            Dim success As Boolean = True
            Dim missingPG As String = String.Empty
            ' Coverage check: every peer group must have a row for the bound container that is
            ' effective today or earlier. It runs only when the container has at least as many
            ' rows as there are peer groups, so with 4 peer groups and 3 rows it is skipped. The
            ' search stops at the first uncovered peer group, which is reported by its display
            ' number.
            If _foodDatasetEntity.cPeerGroupList.Count <= View.CurrentBoundItem.cContainerPeerGroupList.Count Then
                For Each pgItem As cPeerGroup In _foodDatasetEntity.cPeerGroupList
                    ' need to find the current effective group for each peer group.
                    Dim isFound As Boolean = False
                    For Each c As cContainerPeerGroup In View.CurrentBoundItem.cContainerPeerGroupList
                        If c.PG_ID = pgItem.ID Then
                            If c.EffectiveDtDate <= Date.Today Then
                                isFound = True
                                Exit For
                            End If
                        End If
                    Next
                    If Not isFound Then
                        success = False
                        missingPG = pgItem.DisplayPeerGroupNumber
                        Exit For
                    End If
                Next
            End If

            ' Reported as message 30009 and flagged as a multi-row error.
            If Not success Then
                Dim errMsgValidPair As ErrorMessageController.Interface.BusinessEntities.cErrorMessage = errorService.GetErrorMessage(30009)
                errMsgValidPair.PublicErrorDc = String.Format(errMsgValidPair.PublicErrorDc, missingPG)
                errors.Add(errMsgValidPair)
                _strErrorMsg.AppendLine(errMsgValidPair.PublicErrorDc)
                _multiRowErrors = True
            End If
            Return errors
        End Function

        ''' <summary>
        ''' Determine if the PG Container may be deleted based on the order and effective date
        ''' and business rules
        ''' </summary>
        ''' <param name="pgCntnrToDelete">The Peer group Container to be considered for deletion</param>
        ''' <returns>True/False</returns>
        ''' <remarks>
        ''' 1. Only newly added rows may be removed.
        ''' 2. A new row may be removed if its peer group is not yet set, if it is later than another row
        '''    of the same peer group, or if another row of the same peer group is already effective.
        ''' 3. Otherwise a message is shown and the delete is refused.
        ''' </remarks>
        Friend Function VerifyPGContainerMayBeDeleted(ByRef pgCntnrToDelete As cContainerPeerGroup) As Boolean

            ' The result starts False. Rows that are already saved are refused outright with
            ' message 30018.
            VerifyPGContainerMayBeDeleted = False

            If Not pgCntnrToDelete.IsNew Then

                'place message about no deleting a pg ctnr which is already in the table!
                Dim errorService As ErrorMessageController.Interface.Services.IErrorMessageService = WorkItem.Services.Get(Of ErrorMessageController.Interface.Services.IErrorMessageService)(True)
                Dim promptError As ErrorMessageController.Interface.BusinessEntities.cErrorMessage = errorService.GetErrorMessage(30018)
                promptError.PublicErrorDc = String.Format(promptError.PublicErrorDc)
                Windows.Forms.MessageBox.Show(promptError.PublicErrorDc, "Remove Row Not Allowed", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)

            Else
                ' usePGID is always True, so each comparison with it just tests the condition in
                ' brackets. A new row with no peer group may be removed. Otherwise, looking only
                ' at other rows of the same peer group, removal is allowed when the row being
                ' deleted takes effect later than one of them, or when one of them is already
                ' effective. Example: a new row dated next month beside a same-group row dated
                ' last year passes the first test.
                For Each pgCntnrInList As cContainerPeerGroup In View.CurrentBoundItem.cContainerPeerGroupList
                    Dim usePGID As Boolean = True

                    ' A row without a peer group may always be removed
                    If usePGID = (pgCntnrToDelete.PG_ID = System.Guid.Empty) Then
                        VerifyPGContainerMayBeDeleted = True
                        Exit For
                    ElseIf usePGID <> (pgCntnrToDelete.ID = pgCntnrInList.ID) Then

                        If usePGID = (pgCntnrToDelete.PG_ID = pgCntnrInList.PG_ID) Then
                            If pgCntnrToDelete.EffectiveDtDate > pgCntnrInList.EffectiveDtDate Then
                                VerifyPGContainerMayBeDeleted = True
                                Exit For
                            End If
                            If pgCntnrInList.EffectiveDtDate <= Date.Today Then
                                VerifyPGContainerMayBeDeleted = True
                                Exit For
                            End If
                        End If
                    End If
                Next
                ' No qualifying row was found. Message 30008 names the peer group, using the
                ' special name in place of the special peer group number.
                If Not VerifyPGContainerMayBeDeleted Then
                    'place message about no deleting a pg ctnr which has a replacement pg ctnr!
                    Dim errorService As ErrorMessageController.Interface.Services.IErrorMessageService = WorkItem.Services.Get(Of ErrorMessageController.Interface.Services.IErrorMessageService)(True)
                    Dim promptError As ErrorMessageController.Interface.BusinessEntities.cErrorMessage = errorService.GetErrorMessage(30008)
                    Dim strPGID As String

                    If pgCntnrToDelete.PeerGroupNumber = WIC50PctPeerGroupNbr Then
                        strPGID = WIC50PctName
                    Else
                        strPGID = pgCntnrToDelete.PeerGroupNumber.ToString
                    End If
                    promptError.PublicErrorDc = String.Format(promptError.PublicErrorDc, strPGID)

                    Windows.Forms.MessageBox.Show(promptError.PublicErrorDc, "Remove Row Not Allowed", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                End If
            End If
        End Function

        ''' <summary>
        ''' Returns True only when the user answers Yes to the formatted message.
        ''' </summary>
        Public Function ConfirmDeletion(ByVal errorCode As Integer, ByVal displayValue As String) As Boolean
            Dim promptError As ErrorMessageController.Interface.BusinessEntities.cErrorMessage = WorkItem.Services.Get(Of ErrorMessageController.Interface.Services.IErrorMessageService).GetErrorMessage(errorCode)
            promptError.PublicErrorDc = String.Format(promptError.PublicErrorDc, displayValue)
            Return Windows.Forms.MessageBox.Show(promptError.PublicErrorDc, "Delete Confirmation", Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Question).Equals(Windows.Forms.DialogResult.Yes)
        End Function
#End Region

#Region "Private Methods"
        ''' <summary>
        ''' Registers one translator per entity type, built with the session ID, the GetStfpID value
        ''' and the map of user display names. Two file trace translators are added when the
        ''' delivery type is EBT. The returned list must be passed to RemoveTranslators after use,
        ''' as Save and GetStateVariables do in Finally blocks.
        ''' </summary>
        Private Function RegisterTranslators() As List(Of IEntityTranslator)
            Dim loginService As LoginController.Interface.Services.ILoginService = WorkItem.Services.Get(Of LoginController.Interface.Services.ILoginService)(True)
            Dim stfpId As Guid = loginService.GetStfpID
            Dim sessionId As Guid = loginService.GetSessionID
            Dim allUserDisplayNames As Dictionary(Of Guid, String) = loginService.GetUserNames()

            Dim translators As New List(Of IEntityTranslator)
            Dim translatorService As IEntityTranslatorService = WorkItem.Services.Get(Of IEntityTranslatorService)(True)

            Dim fooddatasetTrnsltr As IEntityTranslator = New EntityTranslators.FoodDatasetTranslator(sessionId)
            translators.Add(fooddatasetTrnsltr)
            translatorService.RegisterEntityTranslator(fooddatasetTrnsltr)

            Dim catTrnsltr As IEntityTranslator = New EntityTranslators.FoodCategoryTranslator(stfpId, allUserDisplayNames)
            translators.Add(catTrnsltr)
            translatorService.RegisterEntityTranslator(catTrnsltr)

            Dim manTrnsltr As IEntityTranslator = New EntityTranslators.ManufacturerTranslator(stfpId, allUserDisplayNames)
            translators.Add(manTrnsltr)
            translatorService.RegisterEntityTranslator(manTrnsltr)

            Dim cpgtrnsltr As IEntityTranslator = New EntityTranslators.ContainerPeerGroupTranslator(stfpId, allUserDisplayNames)
            translators.Add(cpgtrnsltr)
            translatorService.RegisterEntityTranslator(cpgtrnsltr)

            Dim dppgtrnsltr As IEntityTranslator = New EntityTranslators.DetailProductPeerGroupTranslator(stfpId, allUserDisplayNames)
            translators.Add(dppgtrnsltr)
            translatorService.RegisterEntityTranslator(dppgtrnsltr)

            Dim dpapltypetrnsltr As IEntityTranslator = New EntityTranslators.DetailProductAPLTypeTranslator(stfpId, allUserDisplayNames)
            translators.Add(dpapltypetrnsltr)
            translatorService.RegisterEntityTranslator(dpapltypetrnsltr)

            Dim dptrnsltr As IEntityTranslator = New EntityTranslators.DetailProductTranslator(stfpId, allUserDisplayNames)
            translators.Add(dptrnsltr)
            translatorService.RegisterEntityTranslator(dptrnsltr)

            Dim pctrnsltr As IEntityTranslator = New EntityTranslators.ProdContainerTranslator(stfpId, allUserDisplayNames)
            translators.Add(pctrnsltr)
            translatorService.RegisterEntityTranslator(pctrnsltr)

            Dim prodtrnsltr As IEntityTranslator = New EntityTranslators.ProductTranslator(stfpId, allUserDisplayNames)
            translators.Add(prodtrnsltr)
            translatorService.RegisterEntityTranslator(prodtrnsltr)

            Dim pgtrnsltr As IEntityTranslator = New EntityTranslators.PeerGroupTranslator(stfpId, allUserDisplayNames)
            translators.Add(pgtrnsltr)
            translatorService.RegisterEntityTranslator(pgtrnsltr)

            Dim detailHostTrnsltr As IEntityTranslator = New EntityTranslators.UPCDetailHostFileRecordTranslator
            translators.Add(detailHostTrnsltr)
            translatorService.RegisterEntityTranslator(detailHostTrnsltr)

            Dim pricingHostTrnsltr As IEntityTranslator = New EntityTranslators.UPCPricingHostFileRecordTranslator
            translators.Add(pricingHostTrnsltr)
            translatorService.RegisterEntityTranslator(pricingHostTrnsltr)

            If StateFoodDeliveryType = "EBT" Then
                'Debug information for Systems
                Dim filetracedstrnsltr As IEntityTranslator = New EntityTranslators.FileTraceDatasetTranslator(sessionId)
                translators.Add(filetracedstrnsltr)
                translatorService.RegisterEntityTranslator(filetracedstrnsltr)

                Dim filetraceitemtrnsltr As IEntityTranslator = New EntityTranslators.FileTraceTranslator(stfpId, allUserDisplayNames)
                translators.Add(filetraceitemtrnsltr)
                translatorService.RegisterEntityTranslator(filetraceitemtrnsltr)
            End If
            Return translators
        End Function

        ''' <summary>
        ''' Unregisters exactly the translators in the list from the WorkItem's translator service.
        ''' </summary>
        Private Sub RemoveTranslators(ByVal translators As List(Of IEntityTranslator))
            Dim translatorService As IEntityTranslatorService = WorkItem.Services.Get(Of IEntityTranslatorService)(True)
            For Each tran As IEntityTranslator In translators
                translatorService.RemoveEntityTranslator(tran)
                tran = Nothing
            Next
        End Sub

        ''' <summary>
        ''' Prefers the entity left in WorkItem state by an earlier screen or close. Only when none
        ''' is there does it load from the service, translate the result and store it in state.
        ''' </summary>
        Private Sub GetStateVariables()
            ' Get the Food entity from State and came from the previous screen
            Dim state As Object = WorkItem.State("FoodDatasetEntity")

            If state Is Nothing Then
                'Load from the Cache
                Dim dataset As Services.FoodManagement.BusinessObjects.FoodDatasetEntity

                ' Display Status
                DisplayStatus("Loading Food ....")

                ' DisplayStatus runs just before this fetch, and its DoEvents call lets the
                ' loading text paint first.
                dataset = _foodManagementService.GetFoods

                'Translate the DataSet into a FoodBucket            
                Dim translators As List(Of IEntityTranslator) = RegisterTranslators()
                Try
                _foodDatasetEntity = _translator.Translate(Of cFoodDatasetEntity)(dataset)
                dataset.Dispose()
                dataset = Nothing
                Finally
                RemoveTranslators(translators)
                End Try

                ' Save to state and process locally
                WorkItem.State("FoodDatasetEntity") = _foodDatasetEntity

                ' Display Status
                DisplayStatus("Ready")

            Else
                ' Assign from Workitem
                _foodDatasetEntity = DirectCast(state, cFoodDatasetEntity)
            End If
            ' NavigatorPositions holds four integers in the order WriteStateVariables writes them:
            ' category, subcategory, container and product detail. The current positions start
            ' equal to the start positions, so if the user does not move, WriteStateVariables
            ' keeps the detail position.
            state = WorkItem.State("NavigatorPositions")
            If state IsNot Nothing Then
                Dim recordPositions As List(Of Integer) = DirectCast(state, List(Of Integer))

                _recStartPosCategory = recordPositions(0)
                _recStartPosSubcategory = recordPositions(1)
                _recStartPosContainer = recordPositions(2)
                _recStartPosProdDtl = recordPositions(3)

                _recPosCategory = recordPositions(0)
                _recPosSubcategory = recordPositions(1)
                _recPosContainer = recordPositions(2)
            End If

        End Sub

        ''' <summary>
        ''' Keeps the detail position only when all three current positions still equal the start
        ''' positions. For example, start 2, 0, 5 with detail 3 stays 3 while the user remains at 2,
        ''' 0, 5, but becomes 0 after moving to 2, 1, 0.
        ''' </summary>
        Private Sub WriteStateVariables()
            ' Order is important, as when extracting
            Dim recPosCategory As Integer = _recPosCategory
            Dim recPosSubcategory As Integer = _recPosSubcategory
            Dim recPosContainer As Integer = _recPosContainer
            Dim recProdDtlPosition As Integer
            If recPosCategory = _recStartPosCategory And recPosSubcategory = _recStartPosSubcategory And recPosContainer = _recStartPosContainer Then
                recProdDtlPosition = _recStartPosProdDtl
            Else
                recProdDtlPosition = 0
            End If
            ' Create recordPositions list
            Dim recpositions As New List(Of Integer)
            recpositions.Add(recPosCategory)
            recpositions.Add(recPosSubcategory)
            recpositions.Add(recPosContainer)
            recpositions.Add(recProdDtlPosition)
            WorkItem.State("NavigatorPositions") = recpositions
        End Sub


#End Region

#Region "Local Public Methods"

        ''' <summary>
        ''' Returns the permission object that the security service gives for viewName.
        ''' </summary>
        Friend Function SetSecurity(ByVal viewName As String) As Infrastructure.Interface.IUnitAccess
            Dim securityService As SecurityController.Interface.Services.ISecurityService = WorkItem.Services.Get(Of SecurityController.Interface.Services.ISecurityService)(True)
            Return securityService.GetUnitPermission(viewName)
        End Function

        ''' <summary>
        ''' Resets every container's filtered list to a copy of its full list and sorts it. Validate
        ''' walks these filtered lists, so they must be rebuilt whenever the entity is replaced.
        ''' </summary>
        Public Sub InitializeFilteredLists(ByRef foodDS As cFoodDatasetEntity)
            For Each cat As cFoodCategory In foodDS.cFoodCategoryList
                For Each pRD As cProduct In cat.cProductList
                    For Each pC As cProdContainer In pRD.cProdContainerList
                        'Make a filtered list of all the prod container peergroups that can be edited for the container
                        pC.cContainerPeerGroupFilteredList.Clear()
                        For Each pcPG As cContainerPeerGroup In pC.cContainerPeerGroupList
                            pC.cContainerPeerGroupFilteredList.Add(pcPG)
                        Next
                        ' Sort list
                        pC.SortContainerPeerGroups()
                    Next
                Next
            Next
        End Sub

        ''' <summary>
        ''' The same reset for a single container, without the sort that InitializeFilteredLists
        ''' applies.
        ''' </summary>
        Friend Sub ReinitializeFilteredListFor1Container(ByRef cntnr As cProdContainer)
            ' need to reinitialize the filter for this container
            cntnr.cContainerPeerGroupFilteredList.Clear()
            For Each cpcpg As cContainerPeerGroup In cntnr.cContainerPeerGroupList
                cntnr.cContainerPeerGroupFilteredList.Add(cpcpg)
            Next
        End Sub

        ''' <summary>
        ''' Fires StatusUpdate globally from the root WorkItem. Application.DoEvents then processes
        ''' pending window messages, so the status can paint before the work that follows holds the
        ''' UI thread.
        ''' </summary>
        Private Sub DisplayStatus(ByVal statusMessage As String)
            ' Send status messages to the Mediator.
            WorkItem.RootWorkItem.EventTopics("StatusUpdate").Fire(Me, New Infrastructure.Interface.EventArgs(Of String)(statusMessage), Nothing, com.PublicationScope.Global)
            Application.DoEvents()
        End Sub

#End Region
    End Class
End Namespace
