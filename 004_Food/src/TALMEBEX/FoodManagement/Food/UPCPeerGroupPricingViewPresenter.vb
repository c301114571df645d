Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.FoodManagement.Food.Interface
Imports TALMEBEX.ErrorMessageController.Interface
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.Services
Imports TALMEBEX.FoodManagementProxyService
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports TALMEBEX.CodeController.Interface.Services
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.SystemParameterController.Interface.Services
Imports TALMEBEX.SystemParameterController.Interface.BusinessEntities
Imports TALMEBEX.SecurityController.Interface.Services
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports System.Text
Imports System.Windows.Forms
Imports TALMEBEX.CacheConfigController.Interface.Services
Imports TALMEBEX.Services.FoodManagement.BusinessObjects
Imports TALMEBEX.Infrastructure.Interface.WICExtensions
Imports TALMEBEX.CodeController.Interface
Imports TALMEBEX.Infrastructure.Library
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports TALMEBEX.FoodRuleController.Interface.Services
Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities

Namespace TALMEBEX.FoodManagement.Food
Public Class UPCPeerGroupPricingViewPresenter
    Inherits Presenter(Of IUPCPeerGroupPricingView)

    Private _foodManagementService As IFoodManagementProxyService
    Private _errorService As IErrorMessageService
    Private _translator As IEntityTranslatorService
    Private _codeService As ICodeService
    Private _systemParmService As ISystemParameterService
    Private _cacheConfigService As ICacheConfigService
    Private _foodDatasetEntity As cFoodDatasetEntity
    Private _strErrorMsg As New StringBuilder
    Private _containerSizeDescriptions As ClientList(Of cCode)
    Private _foodModuleSelected As Boolean
    Private _includeAllDetails As Boolean = False
    Private _recStartPosCategory As Integer = 0
    Private _recStartPosSubcategory As Integer = 0
    Private _recStartPosContainer As Integer = 0
    Private _recStartPosProdDtl As Integer = 0
    Private _recPosCategory As Integer = 0
    Private _recPosSubcategory As Integer = 0
    Private _recPosContainer As Integer = 0
    Private _recPosProdDtl As Integer = 0
    Private _stateVariablesRetrieved As Boolean = False
    Private _sortByDesc As Boolean = True
    Private _displayActive As Byte = CByte(1)
    Private _detailProductsInCache As ClientList(Of cDetailProductReadOnly)
    Private _multiRowErrors As Boolean = False
    Private _cacheIncomplete As Boolean = False

    Private _stateFoodDeliveryType As String

    Private _ebtDeliveryType As String = String.Empty

    Private _VendorPricingType As String

    <EventPublication("ShowMessages", PublicationScope.Global)> _
    Public Event SendMessages As EventHandler(Of EventArgs(Of ClientList(Of cErrorMessage)))

    <EventPublication("Select Treenode By Name", PublicationScope.Global)> _
    Public Event SelectTreeNodeByName As EventHandler(Of EventArgs(Of String))

#Region "Constructors"

    'Constructor asking the framework for dependencies (view)
    Public Sub New(<ServiceDependency()> ByVal foodmanagementService As IFoodManagementProxyService, <ServiceDependency()> ByVal translator As IEntityTranslatorService)
        _translator = translator
        _foodManagementService = foodmanagementService

    End Sub

#End Region

#Region " Properties "

    <ServiceDependency()> _
Public WriteOnly Property CodeService() As ICodeService
        Set(ByVal value As ICodeService)
            _codeService = value
        End Set
    End Property


    <ServiceDependency()> _
    Public WriteOnly Property SystemParmService() As ISystemParameterService
        Set(ByVal value As ISystemParameterService)
            _systemParmService = value
        End Set
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property CacheConfigService() As ICacheConfigService
        Set(ByVal value As ICacheConfigService)
            _cacheConfigService = value
        End Set
    End Property

    ' Purpose: Get the FoodDatasetEntity.
    Friend ReadOnly Property Data() As cFoodDatasetEntity
        Get
            Return _foodDatasetEntity
        End Get
    End Property

    'Purpose: Peer Groups.
    Friend ReadOnly Property PeerGroups() As ClientList(Of cPeerGroup)
        Get
            Dim pgList As New ClientList(Of cPeerGroup)

            For Each pg In _foodDatasetEntity.cPeerGroupList
                pgList.Add(pg)
            Next

            ' This placeholder has Guid.Empty and number 0 and sits at index 0 of every returned
            ' list. Its status "A" keeps it in ActivePeerGroups. A fresh list is built on each
            ' call, so the insert never touches the dataset's own list.
            Dim newNullPGItem As New cPeerGroup
            newNullPGItem.ID = Guid.Empty
            newNullPGItem.PeerGroupNumber = CByte(0)
            newNullPGItem.Status = "A"
            pgList.Insert(0, newNullPGItem)

            Return pgList

        End Get
    End Property

    'Purpose: Active Peer Groups.
    Friend ReadOnly Property ActivePeerGroups() As ClientList(Of cPeerGroup)
        Get
            Dim activePG As New ClientList(Of cPeerGroup)
            Dim filterParms As New Hashtable
            filterParms.Add("Status", "A")
            Me.PeerGroups.FindIntheList(filterParms, activePG)

            Return activePG

        End Get
    End Property

    'Purpose: Container Size Codes. 
    Friend ReadOnly Property ContainerSizeCodes() As ClientList(Of cCode)
        Get
            Dim sizeCodes As cCodeType
            sizeCodes = Me._codeService.GetCodeList(46, True)
            Return sizeCodes.cCodeList
        End Get
    End Property

    'Purpose: Active Container Size Codes 
    Friend ReadOnly Property ActiveContainerSizeCodes() As ClientList(Of cCode)
        Get
            Dim sizeCodes As cCodeType
            sizeCodes = Me._codeService.GetCodeList(46, True)
            Dim activeCodeList As New cCodeType
            For Each c As cCode In sizeCodes.cCodeList
                ' Codes with status "D" are left out; ContainerSizeCodes returns all of them.
                If c.Status <> "D" Then
                    activeCodeList.cCodeList.Add(c)
                End If
            Next

            Return activeCodeList.cCodeList
        End Get
    End Property

    'property for container size descriptions - used to persist translations across presenters/peergroups
    Friend ReadOnly Property ContainerSizeDescriptions() As ClientList(Of cCode)
        Get
            Return _containerSizeDescriptions
        End Get
    End Property

    ''' <summary>
    ''' Read from the system parameter service on every access; nothing is cached.
    ''' </summary>
    Friend ReadOnly Property WIC50PctPeerGroupNbr() As Integer
        Get
            Dim param As cSystemParameter
            Dim paramVal As Integer
            'get peer group number of the WIC 50% container (i.e. peer 4)
            param = _systemParmService.GetSystemParameter("Vendor.WIC50%PeerGroupNbr")
            paramVal = param.IntegerValue.Value
            Return paramVal
        End Get
    End Property

    Friend ReadOnly Property WIC50PctName() As String
        Get
            Dim param As cSystemParameter
            Dim paramVal As String
            'get name of WIC50% peer pricing
            param = _systemParmService.GetSystemParameter("Vendor.WIC50%Name")
            paramVal = param.CharacterValue
            Return paramVal
        End Get
    End Property

    Friend ReadOnly Property DefaultSystemFactor() As Decimal
        Get
            Dim param As cSystemParameter
            Dim paramVal As Decimal
            'get default system factor
            param = _systemParmService.GetSystemParameter("Food.DefaultSystemFactor")
            paramVal = param.DecimalValue.Value
            Return paramVal
        End Get
    End Property

    Friend ReadOnly Property FoodPricingStateType() As String
        Get
            ' Cached once read. If the parameter is missing or has no character value, the
            ' default code is used.
            If _VendorPricingType Is Nothing Then
                _VendorPricingType = "SD".AssignCode()

                Dim param As cSystemParameter = Me._systemParmService.GetSystemParameter("Vendor.PricingStateType")

                If param IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(param.CharacterValue) Then
                    _VendorPricingType = param.CharacterValue
                End If

            End If


            Return _VendorPricingType
        End Get
    End Property

    'property to represent current position of category cursor - used primarily to deal with deletions
    Friend Property RecPosCategory() As Integer
        Get
            Return _recPosCategory
        End Get
        Set(ByVal value As Integer)
            ' The start position is kept equal to the current one, so a rebind after Save returns
            ' to where the user is.
            _recPosCategory = value
            _recStartPosCategory = value
        End Set
    End Property

    'property to represent current position of subcategory cursor - used primarily to deal with deletions
    Friend Property RecPosSubcategory() As Integer
        Get
            Return _recPosSubcategory
        End Get
        Set(ByVal value As Integer)
            _recPosSubcategory = value
            _recStartPosSubcategory = value
        End Set
    End Property

    'property to represent current position of container cursor - used primarily to deal with deletions
    Friend Property RecPosContainer() As Integer
        Get
            Return _recPosContainer
        End Get
        Set(ByVal value As Integer)
            _recPosContainer = value
            _recStartPosContainer = value
        End Set
    End Property

    'property to represent current position of product detail - used primarily to deal with deletions
    Friend Property RecPosProdDtl() As Integer
        Get
            Return _recPosProdDtl
        End Get
        Set(ByVal value As Integer)
            _recPosProdDtl = value
            _recStartPosProdDtl = value
        End Set
    End Property

    'property to determine whether including (or excluding) filtered-out active / inactive details on UPC Detail screen
    Friend ReadOnly Property IncludeAllDetails() As Boolean
        Get
            Return _includeAllDetails
        End Get
    End Property

    'property to enable reading/writing to SortByDesc flag
    Friend Property SortByDesc() As Boolean
        Get
            Return _sortByDesc
        End Get
        Set(ByVal value As Boolean)
            _sortByDesc = value
        End Set
    End Property

    'property to enable reading/writing to DisplayActive flag
    Friend Property DisplayActive() As Byte
        Get
            Return _displayActive
        End Get
        Set(ByVal value As Byte)
            _displayActive = value
        End Set
    End Property

    'property to determine whether multiple rows have errors
    Friend ReadOnly Property MultiRowErrors() As Boolean
        Get
            Return _multiRowErrors
        End Get
    End Property

#End Region

#Region "Properties State "

    Public ReadOnly Property EBTDeliveryType() As String
        Get
            ' Cached only when non-blank, so a blank parameter is fetched again on every access.
            If String.IsNullOrWhiteSpace(_ebtDeliveryType) Then
                'get the EBT delivery method
                Dim param As cSystemParameter = Me._systemParmService.GetSystemParameter("EBT.EBTDeliveryMethod")
                _ebtDeliveryType = param.CharacterValue

            End If

            Return _ebtDeliveryType

        End Get
    End Property

    Public ReadOnly Property StateFoodDeliveryType() As String
        Get
            ' Unlike EBTDeliveryType, a whitespace-only value counts as set and is cached.
            If String.IsNullOrEmpty(_stateFoodDeliveryType) Then
                'get the food benefit delivery method
                Dim param As cSystemParameter = Me._systemParmService.GetSystemParameter("System.FoodBenefitDeliveryMethod")

                _stateFoodDeliveryType = param.CharacterValue
            End If
            Return _stateFoodDeliveryType
        End Get
    End Property

#End Region

#Region "Event Handlers"

    'Event will cause presenter to close itself.  Controllers must relay to it.
    <EventSubscription("CloseYourView", Thread:=ThreadOption.UserInterface)> _
    Public Sub OnCloseMyView(ByVal sender As Object, ByVal e As EventArgs(Of Boolean))
        CloseMyView(e)
    End Sub

    'Event will cause presenter to close itself after checking if user wants to save changes
    <EventSubscription("Close", Thread:=ThreadOption.UserInterface)> _
    Public Sub OnClose(ByVal sender As Object, ByVal e As EventArgs(Of Boolean))
        CloseMyView(e)
    End Sub

    'Event will set foodModuleSelected flag to TRUE so that user will be given option to save
    'changes when navigating away from Food module
    <EventSubscription("Food Node Selected", Thread:=ThreadOption.UserInterface)> _
    Public Sub SetFoodModuleSelected(ByVal sender As Object, ByVal e As EventArgs)
        _foodModuleSelected = True
    End Sub

#End Region

    ' Purpose: OnViewReady is called after the View is initialized.
    Public Overrides Sub OnViewReady()
        OnViewReady(False)
    End Sub

    ''' <summary>
    ''' With waitState True, the filtered active/inactive lists are not rebuilt, and the existing
    ''' ones are bound.
    ''' </summary>
    Public Overloads Sub OnViewReady(ByVal waitState As Boolean)

        MyBase.OnViewReady()

        ' The mouse is locked inside Try so Finally always unlocks it. GetStateVariables must run
        ' before the list setup and binding below, because it loads _foodDatasetEntity.
        Try
            'Lock the mouse
            Me.LockMouse()

            ' add save to list of buttons on main menu
            Me.AddSaveTask("Save", "&Save")

            'populate cache of container size UOM descriptions
            PopulateContainerUOMDescriptions()

            'pull any needed information out of state variables
            Me.GetStateVariables()

            'Initialize list of currently effective records
            If Not waitState Then
                Me.InitializeActiveInactiveLists(Me._foodDatasetEntity, 0)
            End If

            'assign PG display numbers and set WIC 50% pricing type to State Defined Lowest
            _foodDatasetEntity.PopulatePeerGroupDisplayNumbers(CByte(Me.WIC50PctPeerGroupNbr), Me.WIC50PctName)

            'Bind data
            Me.View.BindData(_recStartPosCategory, _recStartPosSubcategory, _recStartPosContainer, _recStartPosProdDtl)

            Me.ShowSystemMessage()
        Finally
            'unlock the mouse
            Me.UnLockMouse()
        End Try

    End Sub

    'Purpose: If any changes were made, save it to the dataset.  All the business rule validatations
    '         will be checked during the save process and will not be saved if any errors are found.
    Protected Overrides Function Save() As Boolean

        Dim retVal As Boolean = True

        Try
            'Lock the mouse
            Me.LockMouse()
            Me.View.SetFocus()

            'put updated FoodDatasetEntity in State Manager
            Me.WorkItem.State("FoodDatasetEntity") = _foodDatasetEntity
            Dim strTestMsg As String = String.Empty

            If _strErrorMsg Is Nothing OrElse _strErrorMsg.Length <= 0 Then
                If String.IsNullOrEmpty(strTestMsg) Then
                    _foodDatasetEntity.InitializeAutomaticUpdates(Me.FoodPricingStateType)
                    ' Builds the UPC list for message 30023. One entry gives "A", two give "A and
                    ' B", three give "A, B and C". The order follows Hashtable enumeration, not
                    ' insertion order.
                    If _foodDatasetEntity.NewUPCNoPGPricingTbl.Count > 0 Then
                        Dim count As Integer = 0
                        Dim upcList As String = String.Empty
                        For Each entry As DictionaryEntry In _foodDatasetEntity.NewUPCNoPGPricingTbl
                            count += 1
                            If count = 1 Then
                                upcList = CStr(entry.Value)
                            ElseIf count = _foodDatasetEntity.NewUPCNoPGPricingTbl.Count Then
                                upcList &= " and " & entry.Value
                            Else
                                upcList &= ", " & entry.Value
                            End If
                        Next
                        Dim errorService = Me.WorkItem.Services.Get(Of IErrorMessageService)(True)

                        Dim errorMsg = errorService.GetErrorMessage(30023)
                        errorMsg.PublicErrorDc = String.Format(errorMsg.PublicErrorDc, upcList)
                        strTestMsg = String.Concat(errorMsg.PublicErrorDc, vbCrLf)
                    End If
                End If
            End If

            Dim updatedFoodDatasetEntity As FoodDatasetEntity
            Dim translators As List(Of IEntityTranslator)
            Dim foodDatasetTranslated As FoodDatasetEntity

            If (_strErrorMsg Is Nothing OrElse _strErrorMsg.Length <= 0) AndAlso String.IsNullOrEmpty(strTestMsg) Then

                'Save any changes for current record
                Dim tmpDtlProd = Me.View.CurrentBoundItem

                Me.DisplayStatus("Saving Food Changes...")

                ' With nothing to save, no service call is made, but the view is still rebound
                ' below.
                If _foodDatasetEntity.CheckIfSaveNeeded() Then

                    ' Order matters. Change detection must run before RemoveUnchanged strips
                    ' unchanged rows, and the translated dataset sent to SaveFoods then carries
                    ' only what remains.
                    _foodDatasetEntity.HasDetailProductOrDPPeerGroupChanged(Me.EBTDeliveryType)

                    StopReportingChanges(_foodDatasetEntity)
                    _foodDatasetEntity.RemoveUnchanged()

                    'Register translators
                    translators = Me.RegisterTranslators()
                    Try
                    foodDatasetTranslated = _translator.Translate(Of FoodDatasetEntity)(_foodDatasetEntity)
                    updatedFoodDatasetEntity = _foodManagementService.SaveFoods(foodDatasetTranslated)

                    ' If the service returns Nothing, the whole dataset is reloaded with GetFoods.
                    ' Either way the local dataset is replaced by the server's copy.
                    If Not updatedFoodDatasetEntity Is Nothing Then
                        _foodDatasetEntity = _translator.Translate(Of cFoodDatasetEntity)(updatedFoodDatasetEntity)
                    Else
                        _foodDatasetEntity = _translator.Translate(Of cFoodDatasetEntity)(_foodManagementService.GetFoods())
                    End If
                    If Not updatedFoodDatasetEntity Is Nothing Then
                        updatedFoodDatasetEntity.Dispose()
                    End If
                    updatedFoodDatasetEntity = Nothing

                    Finally
                    'Remove all translators
                    RemoveTranslators(translators)
                    End Try

                    ' Runs only after a real save.
                    Me._cacheConfigService.UpdateFoodRule()

                    'Initialize list of currently effective records
                    Me.InitializeActiveInactiveLists(Me._foodDatasetEntity, 0)
                    ' The replaced dataset has no filtered lists or display numbers yet, so both
                    ' are rebuilt before it is put back in state for the other Food screens.
                    _foodDatasetEntity.PopulatePeerGroupDisplayNumbers(CByte(Me.WIC50PctPeerGroupNbr), Me.WIC50PctName)

                    'put updated FoodDatasetEntity in State Manager
                    Me.WorkItem.State("FoodDatasetEntity") = _foodDatasetEntity

                End If

                ' tmpDtlProd was read before the dataset could be replaced. With no bound item,
                ' the view binds without restoring positions.
                If Not tmpDtlProd Is Nothing Then
                    'because a save was performed, want to clear out cache of detail product ID's
                    'which keeps track of products which have already been checked for APL type
                    _detailProductsInCache = Nothing
                    Me.View.DisableClearView()
                    'rebind
                    Me.View.BindData(_recStartPosCategory, _recStartPosSubcategory, _recStartPosContainer, _recStartPosProdDtl)
                Else
                    Me.View.BindData()
                End If

                Me.DisplayStatus("Ready")
                retVal = True
            Else
                'Display Warning Message.
                Dim errorMessages As String

                If _strErrorMsg Is Nothing OrElse _strErrorMsg.Length <= 0 Then
                    errorMessages = strTestMsg
                Else
                    errorMessages = String.Concat(_strErrorMsg.ToString(), strTestMsg)
                End If
                ' Validation errors come first, followed by the automatic-update message.
                MessageBox.Show(errorMessages, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                retVal = False
            End If
        Finally
            'Unlock the mouse
            Me.UnLockMouse()
        End Try

        Return retVal

    End Function

    Protected Overrides Sub PrepareToClose()

        MyBase.PrepareToClose()

        Me.View.PrepareToClose()

    End Sub

    Protected Function CheckAndSave() As Boolean

        Me.View.SetFocus()

        Dim response As Boolean = True

        ' State is written only after GetStateVariables has run in this presenter.
        If _stateVariablesRetrieved Then
            'put copy of updated fooddatasetentity in state manager so other nodes will see filter changes
            Me.WorkItem.State("FoodDatasetEntity") = _foodDatasetEntity
        End If

        'if coming from another module in the folder tree, go ahead and save changes without
        'user intervention since I know there aren't any errors at this point.  If data is not
        'valid, return False to indicate that it's not okay to navigate away from Food module
        If _foodModuleSelected Then
            ' No Save happens on this path. The dataset stays in state with its pending changes,
            ' and navigation is refused only while validation errors remain.
            response = (_strErrorMsg Is Nothing OrElse Not _strErrorMsg.Length > 0)
            If Not response Then
                MessageBox.Show(_strErrorMsg.ToString(), "Save Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        ElseIf _foodDatasetEntity Is Nothing Then
            response = True
        ElseIf _foodDatasetEntity.HasChanges Then
            Dim result As DialogResult = MessageBox.Show( _
                    Me.WorkItem.Services.Get(Of IErrorMessageService)(True).GetErrorMessage(9041).PublicErrorDc, _
                    "Save Confirmation", _
                    MessageBoxButtons.YesNoCancel, _
                    MessageBoxIcon.Question)

            ' Cancel reselects this screen's tree node and returns False, so the view stays open.
            ' Yes returns whatever Save returns, so a blocked save also keeps the view open.
            Select Case result
                Case DialogResult.Yes
                    response = Save()
                Case DialogResult.No
                    response = True
                Case DialogResult.Cancel
                    Dim eventArgs As EventArgs(Of String) = New EventArgs(Of String)
                    eventArgs.Data = "nodeEBTPeerGroupPricing"
                    RaiseEvent SelectTreeNodeByName(Me, eventArgs)
                    response = False
            End Select
        Else
            response = True
        End If
        'if save was successful, remove dataset from State Manager if navigating away from Food module or write
        'state variables for Food module if not navigating away
        If response Then
            ' Leaving the Food module drops the shared dataset and positions, so the next entry
            ' reloads from the service in GetStateVariables.
            If _foodModuleSelected Then
                If _stateVariablesRetrieved Then
                    'write state variables if returning to Food module
                    Me.WriteStateVariables()
                End If
            Else
                Me.WorkItem.State.Remove("FoodDatasetEntity")
                Me.WorkItem.State.Remove("NavigatorPositions")
            End If
        End If
        'reset foodModuleSelected to FALSE
        _foodModuleSelected = False

        Return response

    End Function

    ''' <summary>
    ''' Disposes the view and this presenter, so neither may be used afterwards.
    ''' </summary>
    Public Sub OnCloseView()
        MyBase.CloseView()

        '************************************************************************************
        'When the user is leaving this tree node, get rid of all the locally held variables
        '************************************************************************************
        _foodDatasetEntity = Nothing

        _detailProductsInCache = Nothing

        Me.RemoveSaveTask()

        Me.RemoveSystemMessage()

        If TypeOf (Me.View) Is IDisposable Then
            CType(Me.View, IDisposable).Dispose()
        End If

        Me.Dispose()

    End Sub

    Private Sub CloseMyView(ByVal e As EventArgs(Of Boolean))
        ' e.Data tells the publisher whether the close went ahead.
        e.Data = CheckAndSave()
        If e.Data Then
            OnCloseView()
        End If
    End Sub

    'Purpose: Add a new Detail Product Peer Group effective Today with a Peer Group number that
    '         currently does not exist in the list and a Price Amt of 0.00.
    Friend Function CreateUPCPeerGroupPricing(ByVal pgID As Guid) As cDetailProductPeerGroup

        'get peer group number based on corresponding PG ID
        Dim pgNumber As Byte = _foodDatasetEntity.GetPGNumberForID(pgID)
        ' For the WIC 50% peer group or a cash-value-voucher category, "PCT" pricing gets factor 1
        ' and "SD" gets 0. Any other type leaves the Decimal default of 0. All other rows get the
        ' system default factor.
        Dim factor As Decimal
        If pgNumber = WIC50PctPeerGroupNbr _
                OrElse (Me.View.CurrentBoundCategory.CashValueVoucherIn.HasValue AndAlso Me.View.CurrentBoundCategory.CashValueVoucherIn.Value) Then
            'if pricing for WIC 50% peer gp, set default factor depending on whether Peer or State Def Lowest pricing
            If Me.FoodPricingStateType.IsEqual("PCT") Then
                factor = 1D
            ElseIf Me.FoodPricingStateType.IsEqual("SD") Then
                factor = 0D
            End If
        Else
            factor = Me.DefaultSystemFactor
        End If

        ' The CVV amount is the container's prepared size when present, otherwise its units per
        ' container. It is 0 outside cash-value-voucher categories. Validate derives
        ' ContainerDerivedPriceForCVV by the same rule.
        Dim cvv As Decimal = 0D
        If Me.View.CurrentBoundCategory.CashValueVoucherIn.HasValue Then
            If Me.View.CurrentBoundCategory.CashValueVoucherIn.Value Then
                If Me.View.CurrentBoundContainer.PreparedSizeNr.HasValue Then
                    cvv = Me.View.CurrentBoundContainer.PreparedSizeNr.Value
                Else
                    cvv = Me.View.CurrentBoundContainer.UnitsPerContainerNr
                End If
            End If
        End If

        ' Stays Nothing unless pricing is state-defined ("SD").
        Dim stateDefineFactor As Decimal?
        If Me.FoodPricingStateType.IsEqual("SD") Then
            stateDefineFactor = 1D
        End If
        ' Requires a bound detail product, because its ID becomes the new row's DP_ID.
        Return New cDetailProductPeerGroup(True, pgID, Me.View.CurrentBoundItem.ID, pgNumber, factor, stateDefineFactor, cvv)

    End Function

    'Purpose: Retrieve description for numerical code value stored in repository
    Friend Function GetContainerUOMDescription(ByVal UOMCode As String) As String
        ' Returns the description of the first matching code, or an empty string when none
        ' matches. It needs the list filled by OnViewReady.
        Dim retString As String = String.Empty

        'Using UOM Code value from repository, retrieve Description
        For Each sizeDescr In Me.ContainerSizeDescriptions
            If sizeDescr.AssignedCd = UOMCode Then
                retString = sizeDescr.LongDc
                Exit For
            End If
        Next

        Return retString

    End Function

    'Purpose:  Populate container size UOM descriptions list based on codes stored in repository
    Private Sub PopulateContainerUOMDescriptions()

        _containerSizeDescriptions = Me.ContainerSizeCodes

    End Sub

    'Purpose: To retrieve information regarding whether the user has access to this module.
    Public Function IsDataAvailable() As Boolean

        Dim dataAvailable As Boolean = True
        ' Shows message 9557 with "Food" and returns False when the cache reports the data as not
        ' yet available.
        If Not Me.WorkItem.Services.Get(Of ICacheConfigService)(True).IsDataAvailable(1S) Then
            dataAvailable = False
            Dim msgDescr As cErrorMessage = Me.WorkItem.Services.Get(Of IErrorMessageService)(True).GetErrorMessage(9557)
            msgDescr.PublicErrorDc = String.Format(msgDescr.PublicErrorDc, "Food")
            System.Windows.Forms.MessageBox.Show(msgDescr.PublicErrorDc, "Wait State")

        End If

        Return dataAvailable

    End Function

    Friend Function SetSecurity(ByVal viewName As String) As IUnitAccess
        Return Me.WorkItem.Services.Get(Of ISecurityService)(True).GetUnitPermission(viewName)
    End Function

    'Purpose: Find Peer Group Number from PG ID for Detail Products read from DB.
    '         Needed for all Detail Products that currently only have PG_ID values for their Peer Groups.
    Public Sub PopulatePGNumber(ByVal dp As cDetailProduct)
        For Each pGroup In dp.cDetailProductPeerGroupList
            _foodDatasetEntity.PopulateDetailProductPeerGroupPGNumbers(pGroup, Me.WIC50PctPeerGroupNbr, Me.WIC50PctName)
        Next
    End Sub

    'Purpose: Initialize the active and inactive List for a new added Container with 1 UPC.
    Public Sub InitializeActiveInactiveLists(ByVal container As cProdContainer, ByVal dp As cDetailProduct)

        ' Filtered lists are built only when both are empty, so an existing active/inactive split
        ' is kept.
        If container.cDetailActiveProductList.Count = 0 AndAlso container.cDetailInactiveProductList.Count = 0 Then
            container.MasterDtlProductListToFilteredLists(0)
        End If

        Dim productsToAdd As New Hashtable

        'if PG list is blank for Detail Product -- (a) on initial retrieval from database and (b) Detail Product has been added during current session,
        'populate PG List here
        If dp.cDetailProductPeerGroupList.Count = 0 _
            OrElse dp.cDetailProductPeerGroupFilteredList.Count = 0 Then

            dp.cDetailProductPeerGroupList.Clear()
            dp.cDetailProductPeerGroupFilteredList.Clear()

            Try
                'Lock the mouse
                Me.LockMouse()

                Me.DisplayStatus("Loading Peer Group Pricing ....")

                Dim productReadOnly As DetailProductReadOnlyDatasetEntity
                productReadOnly = Me._foodManagementService.GetDetailProduct(dp.ID)
                If Not productReadOnly Is Nothing _
                    AndAlso Not productReadOnly.DetailProductReadOnlyList Is Nothing _
                    AndAlso productReadOnly.DetailProductReadOnlyList.Length > 0 Then
                    ' Only the first read-only product returned is used. If nothing comes back,
                    ' both lists stay empty.
                    For Each peerGroup As DetailProductPeerGroupReadOnly In productReadOnly.DetailProductReadOnlyList(0).DetailProductPeerGroupReadOnlyList
                        Dim dpPG As New cDetailProductPeerGroup
                        dpPG.ID = peerGroup.ID
                        dpPG.DP_ID = peerGroup.DP_ID
                        dpPG.PG_ID = peerGroup.PG_ID
                        With dpPG
                            ' EffectiveDtDate keeps only the date part. The duplicate and coverage
                            ' checks compare on it, so two rows on the same day match regardless
                            ' of time.
                            .EffectiveDtDate = peerGroup.EffectiveDt.Date
                            .EffectiveDt = peerGroup.EffectiveDt
                            .SubCatLevelIn = peerGroup.SubCatLevelIn
                            .PriceAmt = peerGroup.PriceAmt
                            .StandardDeviation = peerGroup.StandardDeviation
                            .Factor = peerGroup.Factor
                            .SentIn = peerGroup.SentIn
                            .SentDtTm = peerGroup.SentDtTm
                            .InsertDt = peerGroup.InsertDt
                            .InsertStfpID = peerGroup.InsertStfpID
                            .ModifyDt = peerGroup.ModifyDt
                            .ModifyStfpID = peerGroup.ModifyStfpID
                            ' The originals are reset to exactly the values just loaded, so each
                            ' row starts with no differences from the server copy.
                            .OriginalValues.Clear()
                            .OriginalValues.Add("ID", peerGroup.ID)
                            .OriginalValues.Add("DP_ID", peerGroup.DP_ID)
                            .OriginalValues.Add("PG_ID", peerGroup.PG_ID)
                            .OriginalValues.Add("EffectiveDt", peerGroup.EffectiveDt)
                            .OriginalValues.Add("SubCatLevelIn", peerGroup.SubCatLevelIn)
                            .OriginalValues.Add("PriceAmt", peerGroup.PriceAmt)
                            .OriginalValues.Add("StandardDeviation", peerGroup.StandardDeviation)
                            .OriginalValues.Add("Factor", peerGroup.Factor)
                            .OriginalValues.Add("SentIn", peerGroup.SentIn)
                            .OriginalValues.Add("SentDtTm", peerGroup.SentDtTm)
                            .OriginalValues.Add("InsertDt", peerGroup.InsertDt)
                            .OriginalValues.Add("InsertStfpID", peerGroup.InsertStfpID)
                            .OriginalValues.Add("ModifyDt", peerGroup.ModifyDt)
                            .OriginalValues.Add("ModifyStfpID", peerGroup.ModifyStfpID)
                        End With

                        _foodDatasetEntity.PopulateDetailProductPeerGroupPGNumbers(dpPG, Me.WIC50PctPeerGroupNbr, Me.WIC50PctName)

                        dp.cDetailProductPeerGroupList.Add(dpPG)
                        dp.cDetailProductPeerGroupFilteredList.Add(dpPG)
                    Next
                End If

                Me.DisplayStatus("Ready")
            Finally
                'unlock the mouse
                Me.UnLockMouse()

            End Try

        Else
            'Find the PG Number for those updated PG Detail Product
            'Detail Product Peer Group might not have an ID. When it's new.
            For Each detPGroup In dp.cDetailProductPeerGroupList
                _foodDatasetEntity.PopulateDetailProductPeerGroupPGNumbers(detPGroup, Me.WIC50PctPeerGroupNbr, Me.WIC50PctName)
            Next
        End If

        ' Peer group rows are sorted after either branch, so callers always see them ordered.
        dp.SortDetailProductPeerGroups()
    End Sub

    'Purpose: Initialize the active and inactive List for a Detail Entity
    Public Sub InitializeActiveInactiveLists(ByRef foodDS As cFoodDatasetEntity, ByVal SortOrder As Integer)

        ' Rebuilds the filtered lists of every container in the dataset. SortOrder is narrowed to
        ' Short, so values outside that range throw.
        Dim productsToAdd As New Hashtable

        'For all existing UPC for this DS (from MaintianFirm table)
        For Each category In foodDS.cFoodCategoryList
            For Each product In category.cProductList
                For Each container In product.cProdContainerList
                    container.MasterDtlProductListToFilteredLists(CShort(SortOrder))
                Next
            Next
        Next

    End Sub

    Private Sub SortFilteredLists(ByRef foodDS As cFoodDatasetEntity)

        'For all existing UPC for this DS (from MaintianFirm table)
        For Each category In foodDS.cFoodCategoryList
            For Each product In category.cProductList
                For Each container In product.cProdContainerList
                    For Each dp In container.cDetailProductList
                        dp.SortDetailProductPeerGroups()
                    Next
                    For Each dp In container.cDetailActiveProductList
                        dp.SortDetailProductPeerGroups()
                    Next
                    For Each dp In container.cDetailInactiveProductList
                        dp.SortDetailProductPeerGroups()
                    Next
                Next
            Next
        Next

    End Sub

    ''' <summary>
    ''' The return value is a bit set. 1 means item-level duplicate-date errors, 2 means row-level
    ''' errors, 3 means both. It is 0 when nothing failed or when ignoreValidation is True.
    ''' SendMessages is raised even with an empty list, which clears the displayed messages.
    ''' </summary>
    Public Function DoFullValidation(ByVal dp As cDetailProduct, _
                                     ByVal dpg As cDetailProductPeerGroup, _
                                     ByVal ignoreValidation As Boolean, _
                                     ByVal ignoreGroupValidation As Boolean) As Byte

        Dim retVal As Byte = 0
        Dim errors As New ClientList(Of cErrorMessage)
        ' _strErrorMsg reflects only the most recent validation. Save and CheckAndSave refuse to
        ' proceed while it has text.
        _strErrorMsg.Clear()

        If Not ignoreValidation Then

            ' When group validation runs, the row check below gets Nothing for dp, so duplicate
            ' dates are checked only once, by the item validator. When it is skipped, the row
            ' check gets dp and does the duplicate check itself.
            If Not ignoreGroupValidation Then
                errors = Me.Validate(dp)
            End If

            'Check Errors - Item Validation 
            Dim itemErrCount As Integer = errors.Count
            If itemErrCount > 0 Then retVal = 1

            If Not ignoreGroupValidation Then
                errors = Me.Validate(Nothing, dpg, errors)
            Else
                errors = Me.Validate(dp, dpg, errors)
            End If

            'Check Errors - Group Validation 
            If itemErrCount <> errors.Count Then
                retVal += 2
            End If

        End If

        RaiseEvent SendMessages(Me, New EventArgs(Of ClientList(Of cErrorMessage))(errors))

        Return retVal

    End Function

    ''' <summary>
    ''' Only the most recent rows that are new are checked. A duplicate is another row with the same
    ''' PG_ID on the same date. Two new rows that collide are each reported, giving two messages.
    ''' </summary>
    Private Function Validate(ByVal item As cDetailProduct) As ClientList(Of cErrorMessage)

        Dim errorService = Me.WorkItem.Services.Get(Of IErrorMessageService)(True)
        Dim errors As New ClientList(Of cErrorMessage)

        'If there are any overlapping Peer Group timeframe, throw an error.
        Dim pgList = item.cDetailProductPeerGroupList.Where(Function(thisItem) thisItem.MostRecent)

        For Each pg In pgList
            Dim thisPG = pg
            If (thisPG.IsNew AndAlso (item.cDetailProductPeerGroupList.Where(Function(thisItem) thisItem IsNot thisPG AndAlso thisItem.EffectiveDtDate.Equals(thisPG.EffectiveDtDate) AndAlso thisItem.PG_ID.Equals(thisPG.PG_ID))).Count > 0) Then
                Dim errorMsg = errorService.GetErrorMessage(30027)
                errorMsg.PublicErrorDc = String.Format(errorMsg.PublicErrorDc, _
                                                           "Detail Product Peer Group Pricing", _
                                                           thisPG.PeerGroupNumber.ToString(), thisPG.EffectiveDtDate.ToString("MM/dd/yyyy"))
                _strErrorMsg.AppendLine(errorMsg.PublicErrorDc)
                errors.Add(errorMsg)
            End If
        Next

        Return errors

    End Function

    'Purpose: To Validate every Detail Product / Detail Product Peer Group tree item. Return any ErrorMessage that is cErrorMessage object.  
    '         Using the MessageBroker, the errorMessageView will detect that there is a ErrorMessage object in the State and displayed to the end user.
    Private Function Validate(ByVal dp As cDetailProduct, ByVal item As cDetailProductPeerGroup, ByVal errors As ClientList(Of cErrorMessage)) As ClientList(Of cErrorMessage)

        Dim errorService = Me.WorkItem.Services.Get(Of IErrorMessageService)(True)

        'Reset the error flag
        _multiRowErrors = False

        Dim ebtDeliveryModeValue As Boolean = Me.EBTDeliveryType.IsEqual("Online")
        'Item: Validate only if no problems for online ebt
        If (ebtDeliveryModeValue AndAlso Not item.SentIn) _
            OrElse (Not ebtDeliveryModeValue AndAlso item.IsNew) Then

            'If there are any Peer Group overlapping date, throw an error
            'Note: Exclude the current item
            If (Not dp Is Nothing AndAlso dp.cDetailProductPeerGroupList.Where(Function(thisItem) thisItem IsNot item AndAlso thisItem.EffectiveDtDate.Equals(item.EffectiveDtDate) AndAlso thisItem.PG_ID.Equals(item.PG_ID)).Count > 0) Then
                Dim errorMsg = errorService.GetErrorMessage(30027)
                errorMsg.PublicErrorDc = String.Format(errorMsg.PublicErrorDc, _
                                                           "Detail Product Peer Group Pricing", _
                                                           item.PeerGroupNumber.ToString(), item.EffectiveDtDate.ToString("MM/dd/yyyy"))
                _strErrorMsg.AppendLine(errorMsg.PublicErrorDc)
                errors.Add(errorMsg)
            End If

            'Populate the PG_Number for the current Detail Product Peer Group item. Search for the PG_Number from the Peer Group List 
            'using the current Detail Product Peer Group item PG_ID.

            'Set values required for EntLib Validation
            Dim wic50PctPGNum As Byte = CByte(Me.WIC50PctPeerGroupNbr)
            Dim wic50Name = Me.WIC50PctName
            ' These values are set on the row before the Enterprise Library validation below,
            ' because its validators read them from the row.
            item.WIC50PctPGNum = wic50PctPGNum
            item.FactoringType = Me.FoodPricingStateType
            item.WIC50PctName = wic50Name
            item.PeerGroupNumber = Me._foodDatasetEntity.GetPGNumberForID(item.PG_ID)

            ' Set the ContainerDerivedPriceForCVV value for use in the CVV price validation
            Dim ctrPrice As Decimal = 0D
            If Me.View.CurrentBoundCategory.CashValueVoucherIn.HasValue Then
                If Me.View.CurrentBoundCategory.CashValueVoucherIn.Value Then
                    If Me.View.CurrentBoundContainer.PreparedSizeNr.HasValue Then
                        ctrPrice = Me.View.CurrentBoundContainer.PreparedSizeNr.Value
                    Else
                        ctrPrice = Me.View.CurrentBoundContainer.UnitsPerContainerNr
                    End If
                End If
            End If
            item.ContainerDerivedPriceForCVV = ctrPrice

            Dim results As ValidationResults = Validation.Validate(Of cDetailProductPeerGroup)(item)

            ' Every result is expected to be a WICValidationResult whose Message is a numeric
            ' error code. Any other result type fails the cast, and any non-numeric message fails
            ' Convert.ToInt32.
            For Each wicValidationResult As WICValidationResult In results

                Dim errorMsg = errorService.GetErrorMessage(Convert.ToInt32(wicValidationResult.Message))
                errorMsg.PublicErrorDc = String.Format(errorMsg.PublicErrorDc, wicValidationResult.Parameters)
                'put errors on one line each in case user needs to read them
                _strErrorMsg.AppendLine(errorMsg.PublicErrorDc)
                errors.Add(errorMsg)
            Next

            'Group:  Check if there's enough number of Peer Group entry.
            'The number of Peer groups currently effective.
            Dim peerGroupNum As Boolean = True
            Dim missingPeerGroupNum As String = String.Empty

            ' The coverage check runs only when the bound product has at least as many pricing
            ' rows as there are peer groups, so that its prices can be entered one peer group at a
            ' time; a new UPC still short of a peer group is refused at save (30023). A peer group
            ' counts as covered by any row with its PG_ID whose effective date is today or earlier.
            ' Only the first uncovered group is reported.
            If _foodDatasetEntity.cPeerGroupList.Count <= Me.View.CurrentBoundItem.cDetailProductPeerGroupList.Count Then
                For Each peerGrp In _foodDatasetEntity.cPeerGroupList
                    Dim peerGrpCovered As Boolean = False
                    For Each dpGrp In Me.View.CurrentBoundItem.cDetailProductPeerGroupList
                        'A Peer Group should have an entry and coveres today.
                        If dpGrp.PG_ID = peerGrp.ID AndAlso dpGrp.EffectiveDtDate <= DateTime.Today Then
                            peerGrpCovered = True
                            Exit For
                        End If
                    Next

                    'If there's at least one Peer Group number that's not covered, flag it as false
                    If Not peerGrpCovered Then
                        peerGroupNum = False
                        'Grab the Display Peer Group Number to display as an error message.
                        missingPeerGroupNum = peerGrp.DisplayPeerGroupNumber
                        Exit For
                    End If
                Next 'for peer group
            End If 'if the number of peer

            If Not peerGroupNum Then
                Dim errorMsg = errorService.GetErrorMessage(30009)
                errorMsg.PublicErrorDc = String.Format(errorMsg.PublicErrorDc, missingPeerGroupNum)
                errors.Add(errorMsg)
                _strErrorMsg.AppendLine(errorMsg.PublicErrorDc)
                _multiRowErrors = True
            End If
        End If 'only allow validation if in online deliveryMode

        Return errors

    End Function

    Friend Function VerifyPGContainerMayBeDeleted(ByRef pgCntnrToDelete As cDetailProductPeerGroup) As Boolean

        'if "New" item, it's okay to delete only if it has no peer group yet, or another row for the same peer group
        'has an older effective date or is already effective today

        Dim delSuccess As Boolean = False
        ' A new row may be removed if it has no peer group yet. It may also be removed if another
        ' row for the same peer group has an earlier date or is already effective today. With an
        ' empty row list nothing is checked and removal is refused.
        If pgCntnrToDelete.IsNew Then

            For Each pgCntrNext In Me.View.CurrentBoundItem.cDetailProductPeerGroupList
                If pgCntnrToDelete.PG_ID = Guid.Empty Then
                    delSuccess = True
                    Exit For
                ElseIf pgCntnrToDelete.ID <> pgCntrNext.ID AndAlso pgCntnrToDelete.PG_ID = pgCntrNext.PG_ID Then
                    If pgCntnrToDelete.EffectiveDtDate > pgCntrNext.EffectiveDtDate Then
                        delSuccess = True
                        Exit For
                    ElseIf pgCntrNext.EffectiveDtDate <= Today Then
                        delSuccess = True
                        Exit For
                    End If
                End If
            Next

            ' Message 30008 shows the WIC 50% name instead of a number for that peer group.
            If Not delSuccess Then
                Dim msgDescr As cErrorMessage = Me.WorkItem.Services.Get(Of IErrorMessageService)(True).GetErrorMessage(30008)
                Dim PGDisplay As String
                If pgCntnrToDelete.PeerGroupNumber = WIC50PctPeerGroupNbr Then
                    PGDisplay = Me.WIC50PctName
                Else
                    PGDisplay = pgCntnrToDelete.PeerGroupNumber.ToString()
                End If
                msgDescr.PublicErrorDc = String.Format(msgDescr.PublicErrorDc, PGDisplay)
                System.Windows.Forms.MessageBox.Show(msgDescr.PublicErrorDc, "Remove Row Not Allowed", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        Else
            'if existing row, don't allow user to delete, but purposely don't throw an error
            Dim msgDescr As cErrorMessage = Me.WorkItem.Services.Get(Of IErrorMessageService)(True).GetErrorMessage(30018)
            msgDescr.PublicErrorDc = msgDescr.PublicErrorDc
            System.Windows.Forms.MessageBox.Show(msgDescr.PublicErrorDc, "Remove Row Not Allowed", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Return delSuccess

    End Function

    Public Function ConfirmDeletion(ByVal errorCode As Integer, ByVal displayValue As String) As Boolean
        Dim msgDescr As cErrorMessage
        msgDescr = Me.WorkItem.Services.Get(Of IErrorMessageService)().GetErrorMessage(errorCode)
        msgDescr.PublicErrorDc = String.Format(msgDescr.PublicErrorDc, displayValue)
        ' Returns True only when the user answers Yes.
        Return System.Windows.Forms.MessageBox.Show(msgDescr.PublicErrorDc, "Delete Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question).Equals(System.Windows.Forms.DialogResult.Yes)
    End Function

    Friend Sub ReinitializeFilteredListFor1DtlProduct(ByRef dp As cDetailProduct)

        ' Refills the filtered list with every row, dropping any filtering applied before.
        dp.cDetailProductPeerGroupFilteredList.Clear()

        For Each dpPG In dp.cDetailProductPeerGroupList
            dp.cDetailProductPeerGroupFilteredList.Add(dpPG)
        Next
    End Sub

#Region " Private Methods "

    'Purpose: Register Translators
    Private Function RegisterTranslators() As List(Of IEntityTranslator)

        'register translators
        Dim loginService As ILoginService = Me.WorkItem.Services.Get(Of ILoginService)(True)
        ' The user and session IDs are taken at each call. Every caller removes these translators
        ' with RemoveTranslators after translating.
        Dim currentStfpID As Guid = loginService.GetStfpID
        Dim sessionID As Guid = loginService.GetSessionID
        Dim userNames As Dictionary(Of Guid, String) = loginService.GetUserNames
        Dim translatorList As New List(Of IEntityTranslator)

        Dim translatorSvc As IEntityTranslatorService = Me.WorkItem.Services.Get(Of IEntityTranslatorService)(True)
        Dim translator As IEntityTranslator

        translator = New EntityTranslators.FoodDatasetTranslator(sessionID)
        translatorList.Add(translator)
        translatorSvc.RegisterEntityTranslator(translator)

        translator = New EntityTranslators.FoodCategoryTranslator(currentStfpID, userNames)
        translatorList.Add(translator)
        translatorSvc.RegisterEntityTranslator(translator)

        translator = New EntityTranslators.ManufacturerTranslator(currentStfpID, userNames)
        translatorList.Add(translator)
        translatorSvc.RegisterEntityTranslator(translator)

        translator = New EntityTranslators.ContainerPeerGroupTranslator(currentStfpID, userNames)
        translatorList.Add(translator)
        translatorSvc.RegisterEntityTranslator(translator)

        translator = New EntityTranslators.DetailProductPeerGroupTranslator(currentStfpID, userNames)
        translatorList.Add(translator)
        translatorSvc.RegisterEntityTranslator(translator)

        translator = New EntityTranslators.DetailProductAPLTypeTranslator(currentStfpID, userNames)
        translatorList.Add(translator)
        translatorSvc.RegisterEntityTranslator(translator)

        translator = New EntityTranslators.DetailProductTranslator(currentStfpID, userNames)
        translatorList.Add(translator)
        translatorSvc.RegisterEntityTranslator(translator)

        translator = New EntityTranslators.ProdContainerTranslator(currentStfpID, userNames)
        translatorList.Add(translator)
        translatorSvc.RegisterEntityTranslator(translator)

        translator = New EntityTranslators.ProductTranslator(currentStfpID, userNames)
        translatorList.Add(translator)
        translatorSvc.RegisterEntityTranslator(translator)

        translator = New EntityTranslators.PeerGroupTranslator(currentStfpID, userNames)
        translatorList.Add(translator)
        translatorSvc.RegisterEntityTranslator(translator)

        translator = New EntityTranslators.FileTraceDatasetTranslator(sessionID)
        translatorList.Add(translator)
        translatorSvc.RegisterEntityTranslator(translator)

        translator = New EntityTranslators.FileTraceTranslator(currentStfpID, userNames)
        translatorList.Add(translator)
        translatorSvc.RegisterEntityTranslator(translator)

        'Translators for VAR files
        translator = New EntityTranslators.UPCDetailHostFileRecordTranslator
        translatorList.Add(translator)
        translatorSvc.RegisterEntityTranslator(translator)

        translator = New EntityTranslators.UPCPricingHostFileRecordTranslator
        translatorList.Add(translator)
        translatorSvc.RegisterEntityTranslator(translator)

        Return translatorList

    End Function

    'Purpose: Remove Translators
    Private Sub RemoveTranslators(ByVal translators As List(Of IEntityTranslator))

        Dim translatorSvc As IEntityTranslatorService = Me.WorkItem.Services.Get(Of IEntityTranslatorService)(True)

        For Each translator As IEntityTranslator In translators
            translatorSvc.RemoveEntityTranslator(translator)
            translator = Nothing
        Next

    End Sub

    'Purpose: Get the StateVariables.
    Private Sub GetStateVariables()

        ' The dataset comes from shared state as the same instance other Food screens use, so
        ' edits here are visible to them without copying.
        Dim fdsEntity As Object = Me.WorkItem.State("FoodDatasetEntity")
        If fdsEntity Is Nothing Then
            Me.DisplayStatus("Loading Food ....")
            Dim foods As FoodDatasetEntity = _foodManagementService.GetFoods
            'Register translators
            Dim translators As List(Of IEntityTranslator) = Me.RegisterTranslators()
            Try
            ' Translators are registered only around the translation and then removed. The service
            ' entity is disposed once its client copy exists.
            Me._foodDatasetEntity = _translator.Translate(Of cFoodDatasetEntity)(foods)
            ' dispose of foods entity
            foods.Dispose()
            foods = Nothing
            Finally
            'Remove all translators
            RemoveTranslators(translators)
            End Try
            Me.WorkItem.State("FoodDatasetEntity") = Me._foodDatasetEntity
            Me.DisplayStatus("Ready")
        Else
            _foodDatasetEntity = CType(fdsEntity, cFoodDatasetEntity)
        End If

        'pull any needed information out of state variables
        Dim recPosInfo As Object = Me.WorkItem.State("NavigatorPositions")
        If Not recPosInfo Is Nothing Then
            ' The state list must hold four integers in the order category, subcategory,
            ' container, product detail, matching WriteStateVariables.
            Dim recPositions As List(Of Integer) = CType(recPosInfo, List(Of Integer))
            _recStartPosCategory = recPositions.Item(0)
            _recStartPosSubcategory = recPositions.Item(1)
            _recStartPosContainer = recPositions.Item(2)
            _recStartPosProdDtl = recPositions.Item(3)
            _recPosCategory = recPositions.Item(0)
            _recPosSubcategory = recPositions.Item(1)
            _recPosContainer = recPositions.Item(2)
            _recPosProdDtl = recPositions.Item(3)
        End If
        Dim sortBy As Object = Me.WorkItem.State("UPCDetailSort")
        If Not sortBy Is Nothing Then
            ' DirectCast needs the stored object to be exactly a Boolean here and a Byte for
            ' UPCDetailIncludes.
            _sortByDesc = DirectCast(sortBy, Boolean)
        End If

        Dim displayAct As Object = Me.WorkItem.State("UPCDetailIncludes")
        If Not displayAct Is Nothing Then
            _displayActive = DirectCast(displayAct, Byte)
        End If

        _stateVariablesRetrieved = True

    End Sub

    'Purpose: Put state variables into the state manager before closing out presenter
    Private Sub WriteStateVariables()

        'write positions into state variable
        Dim recPosInfo As List(Of Integer) = New List(Of Integer)
        recPosInfo.Add(_recPosCategory)
        recPosInfo.Add(_recPosSubcategory)
        recPosInfo.Add(_recPosContainer)
        recPosInfo.Add(_recPosProdDtl)
        Me.WorkItem.State("NavigatorPositions") = recPosInfo
        ' The IncludeAllUPCDetails flag is dropped rather than carried to the next visit.
        Me.WorkItem.State.Remove("IncludeAllUPCDetails")

        'write DESC / ASC sort order flag
        Me.WorkItem.State("UPCDetailSort") = _sortByDesc

        'write UPC Detail VIEW / INCLUDE value
        Me.WorkItem.State("UPCDetailIncludes") = Me._displayActive

    End Sub

    Private Sub DisplayStatus(ByVal statusMessage As String)
        Me.WorkItem.RootWorkItem.EventTopics("StatusUpdate").Fire(Me, New EventArgs(Of String)(statusMessage), Nothing, PublicationScope.Global)
        ' DoEvents lets the status text repaint before the long call that follows. It also
        ' processes any other queued UI messages at that point.
        System.Windows.Forms.Application.DoEvents()
    End Sub

#End Region

End Class
End Namespace
