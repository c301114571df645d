' Presents the food container details screen. It loads the food dataset through the food
' management proxy, or reuses the copy already in WorkItem state, and binds the view to a
' category, subcategory and container position. It validates edited containers and saves the
' changed records back through the service. Service datasets and business objects are converted by
' entity translators, which are registered just before each translation and removed right after
' it. The dataset and the navigator positions are kept in WorkItem state under "FoodDatasetEntity"
' and "NavigatorPositions", so other food screens share them; when the view closes, CheckAndSave
' either writes these back or removes them. Validate fills an error buffer that Save and
' CheckAndSave check before anything is sent, and publishes the same messages to the message
' viewer.
Imports System.Windows.Forms
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.Commands
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.ErrorMessageController.Interface
Imports TALMEBEX.Services.FoodManagement.BusinessServices
Imports TALMEBEX.Services.FoodManagement.BusinessObjects
Imports TALMEBEX.Services.FoodManagement.BusinessObjects.Reports
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports TALMEBEX.Cache.Interface.BusinessEntities
Imports TALMEBEX.Text.Utility
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports System.Text
Imports System.Reflection
Imports TALMEBEX.CodeController.Interface.Services
Imports TALMEBEX.ErrorMessageController.Interface.Services
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.SystemParameterController.Interface.Services
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.WICExtensions
Imports TALMEBEX.SystemParameterController.Interface.BusinessEntities
Imports TALMEBEX.CacheConfigController.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.FoodManagement.Food.EntityTranslators

Namespace TALMEBEX.FoodManagement.Food
Public Class ContainerDetailsViewPresenter
    Inherits Presenter(Of IContainerDetailsView)

#Region " Member Variables "
    ''' <summary>
    ''' The dataset being edited. GetStateVariables loads it or takes it from WorkItem state, each
    ''' save replaces it with the server's copy, and OnCloseView sets it to Nothing.
    ''' </summary>
    Private _foodDatasetEntity As cFoodDatasetEntity

    ''' <summary>
    ''' Proxy for the service calls: GetFoods loads the whole dataset and SaveFoods sends the
    ''' changed one.
    ''' </summary>
    Private _foodManagementService As TALMEBEX.FoodManagementProxyService.IFoodManagementProxyService

    Private _errorService As TALMEBEX.ErrorMessageController.Interface.Services.IErrorMessageService
    Private _translator As IEntityTranslatorService

    Private _cacheConfigService As ICacheConfigService

    ''' <summary>
    ''' Holds the blocking validation messages written by Validate; Save and CheckAndSave treat
    ''' Nothing or an empty buffer as valid.
    ''' </summary>
    Private _strErrorMsg As StringBuilder
    Private _codeService As ICodeService

    Private _systemParmService As ISystemParameterService

    ''' <summary>
    ''' Rules unit-of-measure codes, filled once in OnViewReady; the field is Nothing until then.
    ''' </summary>
    Private _rulesUOMDescriptions As ClientList(Of cCode)

    ''' <summary>
    ''' Set by the "Food Node Selected" subscription and cleared at the end of every CheckAndSave,
    ''' so a selection only affects the next close check.
    ''' </summary>
    Private _foodModuleSelected As Boolean

    ''' <summary>
    ''' Positions read from state when the view opened. WriteStateVariables compares them with the
    ''' current positions to decide whether the product detail index is kept.
    ''' </summary>
    Private _recStartPosCategory As Integer = 0
    Private _recStartPosSubcategory As Integer = 0
    Private _recStartPosContainer As Integer = 0
    Private _recStartPosProdDtl As Integer = 0

    ''' <summary>
    ''' Current positions, moved by the view through the RecPos properties and by
    ''' UpdateNavigatorPositions after a save.
    ''' </summary>
    Private _recPosCategory As Integer = 0
    Private _recPosSubcategory As Integer = 0
    Private _recPosContainer As Integer = 0

    ''' <summary>
    ''' Container requested through the root "ProductContainerID" state; when set, OnViewReady opens
    ''' on that container instead of the stored positions.
    ''' </summary>
    Private _inContainerID As Guid = Guid.Empty

    ''' <summary>
    ''' Cached parameter values. An empty string means not yet read, so the first non-empty value
    ''' read stays for the presenter's lifetime.
    ''' </summary>
    Private _stateFoodDeliveryType As String = String.Empty
    Private _ebtDeliveryType As String = String.Empty
    Private _directShipFoodItems As String = String.Empty

    ''' <summary>
    ''' Nothing until FoodPricingStateType first runs, then cached.
    ''' </summary>
    Private _vendorPricingType As String
#End Region

#Region "Events published"

    ''' <summary>
    ''' Publishes the validation messages to the viewer; publishing an empty list clears what it
    ''' shows.
    ''' </summary>
    <EventPublication("ShowMessages", PublicationScope.Global)> _
    Public Event SendMessages As EventHandler(Of EventArgs(Of ClientList(Of cErrorMessage)))

    ''' <summary>
    ''' Asks the navigation tree to select a node by its name; used when the user cancels closing.
    ''' </summary>
    <EventPublication("Select Treenode By Name", PublicationScope.Global)> _
    Public Event SelectTreeNodeByName As EventHandler(Of EventArgs(Of String))

#End Region

#Region "Constructor"

    ''' <summary>
    ''' The proxy and translator service come from dependency injection; the code, parameter and
    ''' cache services arrive through the write-only properties below.
    ''' </summary>
    Sub New( _
       <ServiceDependency()> ByVal foodmanagementService As TALMEBEX.FoodManagementProxyService.IFoodManagementProxyService, _
       <ServiceDependency()> ByVal translator As IEntityTranslatorService)
        MyBase.New()
        _translator = translator
        _foodManagementService = foodmanagementService

    End Sub

#End Region

#Region " Service Properties "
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
#End Region

#Region " State Properties "
    ''' <summary>
    ''' Exposes the same object graph the presenter edits and saves, not a copy.
    ''' </summary>
    Friend ReadOnly Property Data() As cFoodDatasetEntity
        Get
            Return _foodDatasetEntity
        End Get
    End Property

    ''' <summary>
    ''' Read from the code service on every access.
    ''' </summary>
    Friend ReadOnly Property ContainerSizeCodes() As ClientList(Of cCode)
        Get
            Return Me._codeService.GetCodeList(CodeCategoryEnum.ContainerSize, True).cCodeList
        End Get
    End Property

    ''' <summary>
    ''' Keeps only the codes whose Status is "A", passing the hashtable to FindIntheList as the
    ''' match criterion.
    ''' </summary>
    Friend ReadOnly Property ActiveContainerSizeCodes() As ClientList(Of cCode)

        Get
            Dim filteredList As New ClientList(Of cCode)
            Dim filteredHash As New Hashtable
            filteredHash.Add("Status", "A")
            ContainerSizeCodes.FindIntheList(filteredHash, filteredList)
            Return filteredList
        End Get
    End Property

    ''' <summary>
    ''' Read from the code service each time; PopulateRulesUOMDescriptions keeps one result in
    ''' _rulesUOMDescriptions.
    ''' </summary>
    Friend ReadOnly Property RulesUOMCodes() As ClientList(Of cCode)
        Get
            Return Me._codeService.GetCodeList(CodeCategoryEnum.RulesUOM, True).cCodeList
        End Get
    End Property
    ''' <summary>
    ''' Returns the list captured in OnViewReady rather than a fresh read.
    ''' </summary>
    Friend ReadOnly Property RulesUOMDescriptions() As ClientList(Of cCode)
        Get
            Return _rulesUOMDescriptions
        End Get
    End Property

    ''' <summary>
    ''' Read once, then cached while non-empty. The value "EBT" makes new containers default their
    ''' FIDc to the subcategory name and adds the file-trace translators.
    ''' </summary>
    Friend ReadOnly Property StateFoodDeliveryType() As String
        Get
            If String.IsNullOrEmpty(_stateFoodDeliveryType) Then
                Dim systemParameter As cSystemParameter = _systemParmService.GetSystemParameter("System.FoodBenefitDeliveryMethod")
                _stateFoodDeliveryType = systemParameter.CharacterValue
            End If
            Return _stateFoodDeliveryType
        End Get
    End Property

    ''' <summary>
    ''' Uses IsNullOrWhiteSpace, so a blank value is read again on the next access. Save passes the
    ''' result to HasDetailProductOrDPPeerGroupChanged.
    ''' </summary>
    Protected ReadOnly Property EBTDeliveryType() As String
        Get
            If String.IsNullOrWhiteSpace(_ebtDeliveryType) Then
                Dim systemParameter As cSystemParameter = _systemParmService.GetSystemParameter("EBT.EBTDeliveryMethod")
                _ebtDeliveryType = systemParameter.CharacterValue
            End If
            Return _ebtDeliveryType
        End Get
    End Property

    ''' <summary>
    ''' Reduces the parameter to its raw value or "No". A missing parameter, a Nothing value, or
    ''' anything whose trimmed lower-case form is not "yes" gives "No". For example, " YES " is kept
    ''' as " YES ", while "Y" becomes "No". Because "No" is not empty, the parameter is read only
    ''' once.
    ''' </summary>
    Friend ReadOnly Property DirectShipFoodItems() As String
        Get
            If String.IsNullOrEmpty(_directShipFoodItems) Then
                Dim systemParameter As cSystemParameter = _systemParmService.GetSystemParameter("System.DirectShipFoodItems")
                If systemParameter Is Nothing OrElse systemParameter.CharacterValue Is Nothing Then
                    _directShipFoodItems = "No"
                Else
                    _directShipFoodItems = systemParameter.CharacterValue
                End If
                If systemParameter Is Nothing OrElse _
                   Not _directShipFoodItems.Trim.ToLower = "yes" Then
                    _directShipFoodItems = "No"
                End If
            End If

            Return _directShipFoodItems
        End Get
    End Property

    ''' <summary>
    ''' Defaults to "SD".AssignCode() and uses the "Vendor.PricingStateType" value when one exists.
    ''' CreateContainerPeerGroupPricing compares the result with "PCT" and "SD".
    ''' </summary>
    Friend ReadOnly Property FoodPricingStateType() As String
        Get
            If _vendorPricingType Is Nothing Then
                _vendorPricingType = "SD".AssignCode()
                Dim systemParameter As cSystemParameter = _systemParmService.GetSystemParameter("Vendor.PricingStateType")
                If systemParameter IsNot Nothing AndAlso systemParameter.CharacterValue IsNot Nothing Then
                    _vendorPricingType = systemParameter.CharacterValue
                End If
            End If

            Return _vendorPricingType
        End Get
    End Property

    ''' <summary>
    ''' Read on every access; the integer value is passed through as is, so it can be Nothing.
    ''' </summary>
    Friend ReadOnly Property ContainerMaxLength() As Nullable(Of Integer)
        Get
            Dim systemParameter As cSystemParameter = _systemParmService.GetSystemParameter("FI.DescriptionMaxLength  ")
            Return systemParameter.IntegerValue
        End Get
    End Property

    ''' <summary>
    ''' Returns a value only when the parameter parses as a date strictly later than today. For
    ''' example, a value equal to today's date gives Nothing, and so does a string that cannot be
    ''' parsed.
    ''' </summary>
    Friend ReadOnly Property DefaultEndDate() As Nullable(Of Date)
        Get
            Dim result As New Nullable(Of Date)
            Dim defaultDate As Date
            Dim systemParameter As cSystemParameter
            systemParameter = _systemParmService.GetSystemParameter("Food.DefaultUPCPLUEndDate")
            If (Not systemParameter Is Nothing AndAlso _
                Not String.IsNullOrEmpty(systemParameter.CharacterValue) AndAlso _
                Date.TryParse(systemParameter.CharacterValue, defaultDate) AndAlso _
                defaultDate > Date.Today) Then
                result = defaultDate
            End If
            Return result
        End Get
    End Property

    ''' <summary>
    ''' Nullable form of the factor, so callers can test for a missing value.
    ''' </summary>
    Friend ReadOnly Property FoodDefaultSystemFactor() As Nullable(Of Decimal)
        Get
            Return _systemParmService.GetSystemParameter("Food.DefaultSystemFactor").DecimalValue
        End Get
    End Property
    ''' <summary>
    ''' Calls .Value, so it throws InvalidOperationException when the parameter has no decimal
    ''' value. Used as the default prorate factor in pricing.
    ''' </summary>
    Friend ReadOnly Property DefaultSystemFactor() As Decimal
        Get
            Return _systemParmService.GetSystemParameter("Food.DefaultSystemFactor").DecimalValue.Value
        End Get
    End Property
    ''' <summary>
    ''' Calls .Value, so it throws when the parameter has no integer value. Pricing compares peer
    ''' group numbers against this value.
    ''' </summary>
    Friend ReadOnly Property WIC50PctPeerGroupNbr() As Integer
        Get
            Return _systemParmService.GetSystemParameter("Vendor.WIC50%PeerGroupNbr").IntegerValue.Value
        End Get
    End Property

    ''' <summary>
    ''' Builds a new list on every access by flattening every container of every subcategory in
    ''' every category of the dataset, then sorting the list by FIDc.
    ''' </summary>
    Friend ReadOnly Property OptionalFoodContainers() As ClientList(Of cProdContainer)
        Get
            Dim optContainers As New ClientList(Of cProdContainer)
            Dim noneContainer As cProdContainer

            optContainers.Clear()
            For Each foodCategory As cFoodCategory In Data.cFoodCategoryList
                For Each foodProduct As cProduct In foodCategory.cProductList
                    For Each foodContainer As cProdContainer In foodProduct.cProdContainerList
                        optContainers.Add(foodContainer)
                    Next
                Next
            Next

            optContainers.SortList("FIDc", System.ComponentModel.ListSortDirection.Ascending)

            ' The blank entry is inserted after sorting, so it stays at index 0 as the
            ' no-selection choice with an empty ID.
            noneContainer = New cProdContainer()

            '' Hardcode or get the None record from the database.
            noneContainer.ID = Guid.Empty
            noneContainer.FIDc = String.Empty
            optContainers.Insert(0, noneContainer)

            Return optContainers
        End Get
    End Property

    ''' <summary>
    ''' Keeps containers whose effective date is on or before today and whose end date is on or
    ''' after today; both bounds are inclusive, so a container ending today is still active. A blank
    ''' entry with an empty ID is then put at index 0.
    ''' </summary>
    Friend ReadOnly Property ActiveOptionalFoodContainers() As ClientList(Of cProdContainer)
        Get
            Dim activeOptContainers As New ClientList(Of cProdContainer)
            Dim filteredOptContainers As IEnumerable(Of cProdContainer)
            Dim noneContainer As cProdContainer

            filteredOptContainers = From Item In Me.OptionalFoodContainers _
                                  Where Item.EndDtDate >= Today.Date _
                                    AndAlso Item.EffectiveDtDate <= Today.Date

            If Not filteredOptContainers Is Nothing AndAlso _
               filteredOptContainers.Count > 0 Then
                activeOptContainers.AddRange(filteredOptContainers)
            End If

            noneContainer = New cProdContainer()
            '' Hardcode or get the None record from the database.
            noneContainer.ID = Guid.Empty
            noneContainer.FIDc = String.Empty
            activeOptContainers.Insert(0, noneContainer)

            Return activeOptContainers
        End Get
    End Property

    ''' <summary>
    ''' Set by the view as the user navigates; WriteStateVariables stores these values in
    ''' "NavigatorPositions".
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
#End Region

#Region "Commands"

    ''' <summary>
    ''' The order matters. The save task and the UOM list are set up first, then GetStateVariables
    ''' fills _foodDatasetEntity and the start positions, which the peer group numbering and
    ''' BindData rely on. When a container ID was requested, the start positions are recomputed from
    ''' that key before binding.
    ''' </summary>
    Public Overrides Sub OnViewReady()
        MyBase.OnViewReady()
        Try
            LockMouse()
            Me.AddSaveTask("Save", "&Save")
            PopulateRulesUOMDescriptions()
            GetStateVariables()
            _foodDatasetEntity.PopulateContainerPeerGroupPGNumbers()
            If _inContainerID.Equals(Guid.Empty) Then
                View.BindData(_recStartPosCategory, _recStartPosSubcategory, _recStartPosContainer)
            Else
                _foodDatasetEntity.GetContainerPositionsForKey(_inContainerID, _recStartPosCategory, _recStartPosSubcategory, _recStartPosContainer)
                View.BindData(_recStartPosCategory, _recStartPosSubcategory, _recStartPosContainer)
            End If
            ShowSystemMessage()
        Finally
            ' The mouse lock is released even when loading or binding throws.
            UnLockMouse()
        End Try
    End Sub


    ''' <summary>
    ''' Saves only when the validation buffer is empty; otherwise it shows the buffer text and
    ''' returns False without calling the service.
    ''' </summary>
    Protected Overrides Function Save() As Boolean
        Dim returnval As Boolean = True
        Try
            LockMouse()
            View.SetFocus()
            ' The dataset is put into state before the check, so other screens see pending edits
            ' even when the save is refused.
            WorkItem.State.Item("FoodDatasetEntity") = _foodDatasetEntity

            Dim validationErr As String = String.Empty

            If (_strErrorMsg Is Nothing OrElse _strErrorMsg.Length <= 0) AndAlso _
                String.IsNullOrEmpty(validationErr) Then
                ' The bound items are captured before the save so their IDs can find the same
                ' records in the reloaded dataset.
                Dim categoryItem As cFoodCategory = View.CurrentBoundCategory
                Dim subcategoryItem As cProduct = View.CurrentBoundSubcategory
                Dim containerItem As cProdContainer = View.CurrentBoundItem

                DisplayStatus("Saving Food Changes...")

                ' When a save is needed, the dataset is sent, reloaded, stored in state and the
                ' food rule cache is refreshed. When none is needed, nothing is sent but the view
                ' is still rebound.
                If _foodDatasetEntity.CheckIfSaveNeeded() Then
                    _foodDatasetEntity.HasDetailProductOrDPPeerGroupChanged(EBTDeliveryType)
                    ' Change reporting stops first; RemoveUnchanged then trims the graph to the
                    ' changed records before it is translated and sent.
                    StopReportingChanges(_foodDatasetEntity)
                    _foodDatasetEntity.RemoveUnchanged()

                    '' Register translators
                    Dim translators As List(Of IEntityTranslator) = Me.RegisterTranslators
                    Try

                    '' Service agent boundary
                    Dim savedFoods As FoodDatasetEntity = _foodManagementService.SaveFoods(_translator.Translate(Of FoodDatasetEntity)(_foodDatasetEntity))

                    ' re-populate business object
                    If Not savedFoods Is Nothing Then
                        ' The saved result replaces the edited object graph. When the service
                        ' returns Nothing, the full dataset is fetched again instead, so after a
                        ' save the presenter always holds a fresh copy from the service.
                        _foodDatasetEntity = _translator.Translate(Of cFoodDatasetEntity)(savedFoods)
                    Else
                        _foodDatasetEntity = _translator.Translate(Of cFoodDatasetEntity)(_foodManagementService.GetFoods())
                    End If

                    '' Dispose the returned dataset
                    If Not savedFoods Is Nothing Then
                        ' The service dataset is disposed once it has been translated.
                        savedFoods.Dispose()
                    End If
                    savedFoods = Nothing

                    Finally
                    '' Remove translators that are registered
                    Me.RemoveTranslators(translators)
                    End Try

                    '' Update the state var and reload (code elsewhere) the tree in the nav pnl.
                    WorkItem.State.Item("FoodDatasetEntity") = _foodDatasetEntity
                    If Not containerItem Is Nothing Then
                        ' Finds the new indexes of the previously bound records by ID. A bound
                        ' container needs a bound category and subcategory here, because their IDs
                        ' are read without a Nothing check.
                        Me.UpdateNavigatorPositions(categoryItem.ID, subcategoryItem.ID, containerItem.ID)
                    End If

                    ' Refresh the cache right after saving.
                    _cacheConfigService.UpdateFoodRule()

                End If

                ' Rebinds at the current positions, which were updated above when a container was
                ' bound.
                If containerItem Is Nothing Then
                    View.BindData(_recPosCategory, _recPosSubcategory, _recPosContainer)
                Else
                    View.BindData(_recPosCategory, _recPosSubcategory, _recPosContainer)
                End If

                ' The status topic is also fired on the path where no save was needed.
                DisplayStatus("Ready")

                returnval = True

            Else
                Dim errMessage As String
                If _strErrorMsg Is Nothing OrElse _strErrorMsg.Length <= 0 Then
                    errMessage = validationErr
                Else
                    ' The message shown is the buffer text with validationErr appended.
                    errMessage = _strErrorMsg.ToString & validationErr
                End If

                MessageBox.Show(errMessage, _
                               "Information", _
                               MessageBoxButtons.OK, _
                               MessageBoxIcon.Information)

                returnval = False
            End If

        Finally
            UnLockMouse()
        End Try

        Return returnval

    End Function

    ''' <summary>
    ''' After a successful save, the view is switched to read-only before the base class finishes.
    ''' </summary>
    Protected Overrides Sub EndSave(ByVal isdone As Boolean)

        If isdone Then
            ' Make the view read only!
            View.MakeReadOnly(True)
        End If

        MyBase.EndSave(isdone)
    End Sub
    ''' <summary>
    ''' The base class is prepared first, then the view.
    ''' </summary>
    Protected Overrides Sub PrepareToClose()
        MyBase.PrepareToClose()
        Me.View.PrepareToClose()
    End Sub

    ''' <summary>
    ''' Returns whether closing may go ahead, and updates the shared state to match the decision.
    ''' </summary>
    Protected Function CheckAndSave() As Boolean
        'check if need save
        View.SetFocus()
        Dim returnVal As Boolean = True

        ' The current dataset is written to state before any prompt, so a save started from here
        ' sees the same object.
        WorkItem.State.Item("FoodDatasetEntity") = _foodDatasetEntity

        '' Validate before save!
        If _foodModuleSelected Then
            ' When the food node was selected, only the validation buffer decides: errors are
            ' shown and closing is refused, with no save prompt.
            returnVal = _strErrorMsg Is Nothing OrElse _strErrorMsg.Length <= 0

            If Not returnVal Then
                MessageBox.Show(_strErrorMsg.ToString(), _
                               "Save Information", _
                               MessageBoxButtons.OK, _
                               MessageBoxIcon.Information)
            End If
        Else
            ' Otherwise the user is asked to save when the dataset has changes or the bound
            ' container has either prorate flag unassigned. AndAlso binds tighter than Or, so each
            ' flag test applies only when a container is bound.
            If _foodDatasetEntity.HasChanges() Or _
              Not View.CurrentBoundItem Is Nothing AndAlso Not Me.View.CurrentBoundItem.Prorate2PctAssigned Or _
              Not View.CurrentBoundItem Is Nothing AndAlso Not Me.View.CurrentBoundItem.Prorate1PctAssigned Then

                Select Case MessageBox.Show( _
                    WorkItem.Services.Get(Of IErrorMessageService)(True).GetErrorMessage(9041).PublicErrorDc, _
                    "Save Confirmation", _
                    MessageBoxButtons.YesNoCancel, _
                    MessageBoxIcon.Question)

                    ' Yes proceeds only if Save succeeds. No clears the message viewer and
                    ' proceeds without saving. Cancel reselects the container details node and
                    ' refuses the close.
                    Case DialogResult.Yes
                        returnVal = Save()
                    Case DialogResult.No
                        '' Remove the messages
                        Dim clientList As New ClientList(Of cErrorMessage)
                        RaiseEvent SendMessages(Me, New EventArgs(Of ClientList(Of cErrorMessage))(clientList))
                        returnVal = True
                    Case DialogResult.Cancel
                        Dim e As New EventArgs(Of String)
                        e.Data = "nodeContainerDetails"
                        RaiseEvent SelectTreeNodeByName(Me, e)
                        returnVal = False
                End Select
            Else
                returnVal = True
            End If
        End If

        If returnVal Then

            ' Moving within the food module keeps the shared dataset and stores the positions. Any
            ' other target removes both state entries, so the next open reloads from the service.
            If _foodModuleSelected Then
                '' write state variables
                WriteStateVariables()
            Else

                WorkItem.State.Remove("FoodDatasetEntity")
                WorkItem.State.Remove("NavigatorPositions")
            End If
        End If

        ' Reset on every call, so the flag covers only one close check.
        _foodModuleSelected = False

        Return returnVal
    End Function


    ''' <summary>
    ''' Tears down in this order: base close, dropping the dataset reference, removing the save task
    ''' and the system message, disposing the view, and finally disposing this presenter.
    ''' </summary>
    Public Sub OnCloseView()
        '' Set this to null, so that the state variable gets populated anew later on.
        '' This guarantees that the changes the user could have saved earlier., makes it to the view.
        MyBase.CloseView()
        _foodDatasetEntity = Nothing
        Me.RemoveSaveTask()
        RemoveSystemMessage()

        '' dispose view
        If TypeOf Me.View Is IDisposable Then
            CType(Me.View, IDisposable).Dispose()
        End If

        '' Attempt to dispose presenter
        Dispose()
    End Sub

    ''' <summary>
    ''' Returns the result to the publisher through e.Data; the view is closed only when
    ''' CheckAndSave allows it.
    ''' </summary>
    Private Sub CloseMyView(ByVal e As EventArgs(Of Boolean))
        e.Data = CheckAndSave()
        If e.Data Then
            Me.OnCloseView()
        End If
    End Sub


#End Region

#Region "Event Subscription"
    ''' <summary>
    ''' Both close topics go through the same check.
    ''' </summary>
    <EventSubscription("CloseYourView", ThreadOption.UserInterface)> _
    Public Sub OnCloseMyView( _
          ByVal sender As Object, ByVal e As EventArgs(Of Boolean))
        CloseMyView(e)
    End Sub

    <EventSubscription("Close", ThreadOption.UserInterface)> _
    Public Sub OnClose( _
       ByVal sender As Object, ByVal e As EventArgs(Of Boolean))
        CloseMyView(e)
    End Sub

    ''' <summary>
    ''' Makes the next CheckAndSave validate instead of prompting to save.
    ''' </summary>
    <EventSubscription("Food Node Selected", ThreadOption.UserInterface)> _
    Public Sub SetFoodModuleSelected(ByVal sender As Object, ByVal e As EventArgs)
        _foodModuleSelected = True

    End Sub

#End Region

#Region "Methods"
    ''' <summary>
    ''' Creates a new container for the bound subcategory and copies the category's cash value
    ''' voucher flag, treating Nothing as False. Under EBT delivery its FIDc starts as the
    ''' subcategory name. When a future default end date is configured, both end date fields are set
    ''' to it.
    ''' </summary>
    Friend Function CreateProductContainer() As cProdContainer
        Dim cashValVouchInd As Boolean = View.CurrentBoundCategory.CashValueVoucherIn.HasValue _
                                        AndAlso View.CurrentBoundCategory.CashValueVoucherIn.Value
        Dim prodContainer As New cProdContainer(True, View.CurrentBoundSubcategory.ID, cashValVouchInd)

        If StateFoodDeliveryType = "EBT" Then
            prodContainer.FIDc = View.CurrentBoundSubcategory.Name
        End If

        If DefaultEndDate.HasValue Then
            prodContainer.EndDtDate = DefaultEndDate.Value
            prodContainer.EndDt = DefaultEndDate.Value
        End If

        Return prodContainer
    End Function


    ''' <summary>
    ''' A Nothing item clears the buffer and returns True without publishing messages. allItems is
    ''' only read, never reassigned.
    ''' </summary>
    Friend Function Validate(ByVal item As TALMEBEX.FoodManagement.Food.Interface.BusinessEntities.cProdContainer, ByRef allItems As ClientList(Of TALMEBEX.FoodManagement.Food.Interface.BusinessEntities.cProdContainer)) As Boolean

        Dim isValid As Boolean

        If item Is Nothing Then
            If Not Me._strErrorMsg Is Nothing Then
                Me._strErrorMsg.Length = 0
            End If

            isValid = True
        Else
            ' The voucher flag is copied from the bound category before validation so the rules
            ' see it; Nothing means False.
            If View.CurrentBoundCategory.CashValueVoucherIn Is Nothing Then
                item.CashValueVoucherIn = False
            Else
                item.CashValueVoucherIn = View.CurrentBoundCategory.CashValueVoucherIn.Value
            End If

            ' Runs the Enterprise Library rules for cProdContainer. Each result's Message holds a
            ' numeric error ID, which is looked up in the error service and formatted with the
            ' result's Parameters.
            Dim result As ValidationResults = Microsoft.Practices.EnterpriseLibrary.Validation.Validation.Validate(Of cProdContainer)(item)

            ' Retrieve the list of error messages.
            Dim errorService As IErrorMessageService = WorkItem.Services.Get(Of IErrorMessageService)(True)
            Dim errorMessages As New ClientList(Of cErrorMessage)

            ' The buffer is reset for every item, so it reflects only the last container
            ' validated.
            If (Me._strErrorMsg Is Nothing) Then
                Me._strErrorMsg = New System.Text.StringBuilder
            Else
                Me._strErrorMsg.Length = 0
            End If

            For Each invalid As WICValidationResult In result
                Dim errMessage As cErrorMessage = errorService.GetErrorMessage(Convert.ToInt32(invalid.Message))
                errMessage.PublicErrorDc = String.Format(errMessage.PublicErrorDc, invalid.Parameters)

                ' Only messages whose MessageBoxType is unset or 16 go into the buffer and so
                ' block saving; the others are only sent to the viewer.
                If errMessage.MessageBoxType Is Nothing OrElse _
                   errMessage.MessageBoxType.Value = 16 Then
                    Me._strErrorMsg.AppendLine(errMessage.PublicErrorDc)
                End If

                errorMessages.Add(errMessage)
            Next

            ' Dates are compared by day against the bound subcategory: a container starting before
            ' the subcategory, or ending after it, adds a blocking message. Each check is skipped
            ' when either date is missing.
            Dim prodSubcategory As cProduct = Me.View.CurrentBoundSubcategory
            If Not prodSubcategory Is Nothing AndAlso _
               Not item.EffectiveDate Is Nothing AndAlso _
               Not prodSubcategory.EffectiveDate Is Nothing AndAlso _
               item.EffectiveDate.Value.Date < prodSubcategory.EffectiveDate.Value.Date Then

                '' check with the warning message
                Dim errMessage As cErrorMessage = errorService.GetErrorMessage(9022)
                errMessage.PublicErrorDc = String.Format(errMessage.PublicErrorDc, "Effective Date", "Subcategory's Effective Date " & prodSubcategory.EffectiveDate.Value.ToString("MM/dd/yyyy"))

                errorMessages.Add(errMessage)

                Me._strErrorMsg.AppendLine(errMessage.PublicErrorDc)

            End If
            If Not prodSubcategory Is Nothing AndAlso _
               Not item.EndDate Is Nothing AndAlso _
               Not prodSubcategory.EndDate Is Nothing AndAlso _
               item.EndDate.Value.Date > prodSubcategory.EndDate.Value.Date Then

                '' check with the warning message
                Dim errMessage As cErrorMessage = errorService.GetErrorMessage(9059)
                errMessage.PublicErrorDc = String.Format(errMessage.PublicErrorDc, "End Date", "Subcategory's End Date " & prodSubcategory.EndDate.Value.ToString("MM/dd/yyyy"))

                errorMessages.Add(errMessage)

                Me._strErrorMsg.AppendLine(errMessage.PublicErrorDc)

            End If
            Dim alreadyExistingItem As cProdContainer
            ' The overlap check needs both dates on the item; other containers missing either date
            ' are ignored.
            If Not allItems Is Nothing AndAlso _
               allItems.Count > 0 Then
                'dates must be populated to check if the dates overlap with other containers
                If Not item.EffectiveDate Is Nothing AndAlso _
                   Not item.EndDate Is Nothing Then

                    alreadyExistingItem = Nothing

                    '' See if an existing container is found.
                    Dim foundContainers As IEnumerable(Of cProdContainer) = Nothing
                    ' Matches containers whose range lies inside the item's range, covers the
                    ' item's end date, or covers the item's start date. For example, an item
                    ' running 01/01 to 06/30 matches a container running 03/01 to 12/31 through
                    ' the second clause, and does not match one running 07/01 to 12/31.
                    foundContainers = From container As cProdContainer In allItems _
                                      Where _
                    (Not container.EffectiveDate Is Nothing AndAlso _
                     Not container.EndDate Is Nothing AndAlso _
                     ((container.EffectiveDate.Value.Date >= item.EffectiveDate.Value.Date AndAlso _
                       container.EndDate.Value.Date <= item.EndDate.Value.Date) OrElse _
                      (container.EffectiveDate.Value.Date <= item.EndDate.Value.Date AndAlso _
                       container.EndDate.Value.Date >= item.EndDate.Value.Date) OrElse _
                       (container.EndDate.Value.Date >= item.EffectiveDate.Value.Date AndAlso _
                       container.EffectiveDate.Value.Date <= item.EffectiveDate.Value.Date)))

                    If Not foundContainers Is Nothing Then
                        ' An overlapping container counts as a duplicate only when it has a
                        ' different ID and the same FIDc, compared trimmed and ignoring case. The
                        ' item itself is excluded by ID and again by reference.
                        alreadyExistingItem = foundContainers.FirstOrDefault(Function(container As cProdContainer) As Boolean
                                                                                 Return container.ID <> item.ID AndAlso _
                                                                                     String.Compare(container.FIDc.Trim, item.FIDc.Trim, True) = 0
                                                                             End Function)
                        If Not alreadyExistingItem Is Nothing AndAlso Not alreadyExistingItem Is item Then
                            '' check with the warning message
                            Dim errMessage As cErrorMessage = errorService.GetErrorMessage(9034)
                            errMessage.PublicErrorDc = String.Format(errMessage.PublicErrorDc, "Container " & item.FIDc.Trim, item.EffectiveDate.Value.Date.ToString("MM/dd/yyyy"), item.EndDate.Value.Date.ToString("MM/dd/yyyy"))

                            errorMessages.Add(errMessage)

                            Me._strErrorMsg.AppendLine(errMessage.PublicErrorDc)
                        End If
                    End If
                End If
            End If

            ' Send a message to the Validation Viewer.
            RaiseEvent SendMessages(Me, New EventArgs(Of ClientList(Of cErrorMessage))(errorMessages))

            ' Valid means the buffer is empty, whatever non-blocking messages were published.
            isValid = (Me._strErrorMsg Is Nothing OrElse Me._strErrorMsg.Length = 0)

            '' If it is valid and new, add the pricing for each peer group.
            If isValid AndAlso _
                item.isNew AndAlso item.cContainerPeerGroupList.Count <= 0 _
                   Then
                ' A valid new container without peer group rows gets one pricing row per peer
                ' group in the dataset. Once rows exist, this is skipped on later validations.
                For Each peerGroup As cPeerGroup In _foodDatasetEntity.cPeerGroupList

                    Dim containerPeerGroupProratePricing As cContainerPeerGroup

                    containerPeerGroupProratePricing = Me.CreateContainerPeerGroupPricing(item.ID, peerGroup.ID)

                    item.cContainerPeerGroupList.Add(containerPeerGroupProratePricing)

                Next

            End If

        End If
        Return isValid

    End Function

    ''' <summary>
    ''' Sets the prorate factor. It is 1 under "PCT" pricing and 0 under "SD" or any other type (the
    ''' Decimal default) for the peer group whose number equals the WIC 50% parameter, and for every
    ''' group when the bound category is a cash value voucher category. In all other cases it is the
    ''' default system factor.
    ''' </summary>
    Friend Function CreateContainerPeerGroupPricing(ByVal containerID As Guid, ByVal pgID As Guid) As cContainerPeerGroup
        Dim pgNbr As Byte = _foodDatasetEntity.GetPGNumberForID(pgID)
        Dim prorate2Pct As Decimal
        Dim cashValueVoucherAmount As Decimal

        If pgNbr = WIC50PctPeerGroupNbr OrElse _
           (View.CurrentBoundCategory.CashValueVoucherIn.HasValue AndAlso _
            View.CurrentBoundCategory.CashValueVoucherIn.Value) Then
            '' 2% packages apply when Cash Value Voucher = 1
            '' Internal amounts (POS) domain should only store the state's cost.
            If FoodPricingStateType.IsEqual("PCT") Then
                prorate2Pct = Decimal.One
            ElseIf FoodPricingStateType.IsEqual("SD") Then
                prorate2Pct = 0D
            End If
        Else
            prorate2Pct = DefaultSystemFactor
        End If

        cashValueVoucherAmount = 0D

        ' The voucher amount is set only for voucher categories and is read from the view's bound
        ' container, so that container must be the one being priced. It uses the prepared size
        ' when set, else the units per container, divided by 100 and rounded to four places; for
        ' example, 1250 gives 12.5. Other categories get 0.
        If View.CurrentBoundCategory.CashValueVoucherIn.HasValue Then
            If View.CurrentBoundCategory.CashValueVoucherIn.Value Then
                ' Use the prepared size from the UI when set, otherwise the units per container.
                If (View.CurrentBoundItem.PreparedSizeNr.HasValue) Then
                    cashValueVoucherAmount = Math.Round(View.CurrentBoundItem.PreparedSizeNr.Value / 100, 4)

                Else
                    cashValueVoucherAmount = Math.Round(View.CurrentBoundItem.UnitsPerContainerNr / 100, 4)
                End If
            End If
        End If

        Return New cContainerPeerGroup(True, containerID, pgID, pgNbr, prorate2Pct, cashValueVoucherAmount)
    End Function

    ''' <summary>
    ''' Linear search for the first code whose AssignedCd exactly equals UOMCode; returns an empty
    ''' string when none matches. RulesUOMDescriptions must already have been filled by OnViewReady.
    ''' </summary>
    Friend Function GetRulesUOMDescription(ByVal UOMCode As String) As String
        Dim description As String = String.Empty

        For Each codeObject As cCode In RulesUOMDescriptions
            If codeObject.AssignedCd = UOMCode Then
                description = codeObject.LongDc
                Exit For
            End If
        Next

        Return description
    End Function

    Private Sub PopulateRulesUOMDescriptions()
        _rulesUOMDescriptions = RulesUOMCodes
    End Sub

    ''' <summary>
    ''' Builds translators tied to the logged-in user and session and registers each with the
    ''' translator service. It returns the same instances so RemoveTranslators can unregister
    ''' exactly those. Twelve are always registered, and EBT delivery adds the two file-trace
    ''' translators.
    ''' </summary>
    Private Function RegisterTranslators() As List(Of IEntityTranslator)
        Dim systemInfo As LoginController.Interface.Services.ILoginService = WorkItem.Services.Get(Of LoginController.Interface.Services.ILoginService)(True)
        Dim userID As Guid = systemInfo.GetStfpID
        Dim sessionID As Guid = systemInfo.GetSessionID
        Dim userNamesL As Dictionary(Of Guid, String) = systemInfo.GetUserNames

        Dim translatorList As New List(Of IEntityTranslator)
        Dim translatorService As IEntityTranslatorService = Me.WorkItem.Services.Get(Of IEntityTranslatorService)(True)

        '' Register expected translators.
        Dim translator As IEntityTranslator = New TALMEBEX.FoodManagement.Food.EntityTranslators.FoodDatasetTranslator(sessionID)
        translatorList.Add(translator)
        translatorService.RegisterEntityTranslator(translator)

        translator = New TALMEBEX.FoodManagement.Food.EntityTranslators.FoodCategoryTranslator(userID, userNamesL)
        translatorList.Add(translator)
        translatorService.RegisterEntityTranslator(translator)

        translator = New TALMEBEX.FoodManagement.Food.EntityTranslators.ManufacturerTranslator(userID, userNamesL)
        translatorList.Add(translator)
        translatorService.RegisterEntityTranslator(translator)

        translator = New TALMEBEX.FoodManagement.Food.EntityTranslators.ContainerPeerGroupTranslator(userID, userNamesL)
        translatorList.Add(translator)
        translatorService.RegisterEntityTranslator(translator)

        translator = New TALMEBEX.FoodManagement.Food.EntityTranslators.DetailProductPeerGroupTranslator(userID, userNamesL)
        translatorList.Add(translator)
        translatorService.RegisterEntityTranslator(translator)

        translator = New TALMEBEX.FoodManagement.Food.EntityTranslators.DetailProductAPLTypeTranslator(userID, userNamesL)
        translatorList.Add(translator)
        translatorService.RegisterEntityTranslator(translator)

        translator = New TALMEBEX.FoodManagement.Food.EntityTranslators.DetailProductTranslator(userID, userNamesL)
        translatorList.Add(translator)
        translatorService.RegisterEntityTranslator(translator)

        translator = New TALMEBEX.FoodManagement.Food.EntityTranslators.ProdContainerTranslator(userID, userNamesL)
        translatorList.Add(translator)
        translatorService.RegisterEntityTranslator(translator)

        translator = New TALMEBEX.FoodManagement.Food.EntityTranslators.ProductTranslator(userID, userNamesL)
        translatorList.Add(translator)
        translatorService.RegisterEntityTranslator(translator)

        translator = New TALMEBEX.FoodManagement.Food.EntityTranslators.PeerGroupTranslator(userID, userNamesL)
        translatorList.Add(translator)
        translatorService.RegisterEntityTranslator(translator)

        translator = New TALMEBEX.FoodManagement.Food.EntityTranslators.UPCDetailHostFileRecordTranslator()
        translatorList.Add(translator)
        translatorService.RegisterEntityTranslator(translator)

        translator = New TALMEBEX.FoodManagement.Food.EntityTranslators.UPCPricingHostFileRecordTranslator()
        translatorList.Add(translator)
        translatorService.RegisterEntityTranslator(translator)

        If StateFoodDeliveryType = "EBT" Then
            translator = New TALMEBEX.FoodManagement.Food.EntityTranslators.FileTraceDatasetTranslator(sessionID)
            translatorList.Add(translator)
            translatorService.RegisterEntityTranslator(translator)

            translator = New TALMEBEX.FoodManagement.Food.EntityTranslators.FileTraceTranslator(userID, userNamesL)
            translatorList.Add(translator)
            translatorService.RegisterEntityTranslator(translator)
        End If

        Return translatorList
    End Function

    ''' <summary>
    ''' Unregisters the instances created by RegisterTranslators from the translator service of this
    ''' WorkItem.
    ''' </summary>
    Private Sub RemoveTranslators(ByVal translators As List(Of IEntityTranslator))
        Dim translatorService As IEntityTranslatorService = Me.WorkItem.Services.Get(Of IEntityTranslatorService)(True)

        '' Then de-register them
        For Each translator As IEntityTranslator In translators
            translatorService.RemoveEntityTranslator(translator)
            translator = Nothing
        Next
    End Sub

    ''' <summary>
    ''' Reuses the dataset from WorkItem state when present; otherwise it loads the dataset,
    ''' translates it, disposes the service dataset and stores the result in state.
    ''' </summary>
    Private Sub GetStateVariables()
        Dim dsFood As Object = WorkItem.State.Item("FoodDatasetEntity")

        If dsFood Is Nothing Then
            DisplayStatus("Loading Food ....")

            '' Service agent boundary
            Dim foodDatasetEntity As FoodDatasetEntity = _foodManagementService.GetFoods()

            '' Register translators
            Dim translators As List(Of IEntityTranslator) = Me.RegisterTranslators
            Try

            _foodDatasetEntity = _translator.Translate(Of cFoodDatasetEntity)(foodDatasetEntity)

            '' Dispose the service agent
            foodDatasetEntity.Dispose()
            foodDatasetEntity = Nothing

            Finally
            '' Remove translators that are registered
            Me.RemoveTranslators(translators)
            End Try

            WorkItem.State.Item("FoodDatasetEntity") = _foodDatasetEntity
            DisplayStatus("Ready")
        Else
            _foodDatasetEntity = CType(dsFood, cFoodDatasetEntity)
        End If

        ' "NavigatorPositions" holds four indexes in the order WriteStateVariables writes them:
        ' category, subcategory, container and product detail. The first three also become the
        ' current positions.
        Dim recPosList As Object = WorkItem.State.Item("NavigatorPositions")

        If Not recPosList Is Nothing Then
            Dim recPositions As List(Of Integer) = CType(recPosList, List(Of Integer))
            _recStartPosCategory = recPositions(0)
            _recStartPosSubcategory = recPositions(1)
            _recStartPosContainer = recPositions(2)
            _recStartPosProdDtl = recPositions(3)

            '' Current record = Starting record initially
            _recPosCategory = recPositions(0)
            _recPosSubcategory = recPositions(1)
            _recPosContainer = recPositions(2)

        End If

        ' The requested container ID is read once and removed from the root state, so a later open
        ' falls back to the stored positions.
        Dim productContainerID As Object = WorkItem.RootWorkItem.State.Item("ProductContainerID")

        If Not productContainerID Is Nothing Then
            _inContainerID = DirectCast(productContainerID, Guid)
            WorkItem.RootWorkItem.State.Remove("ProductContainerID")
        End If

    End Sub

    ''' <summary>
    ''' Writes the current positions for the next screen. The product detail index is kept only when
    ''' the category, subcategory and container are all unchanged since opening. For example, start
    ''' (2,1,0) and current (2,1,0) keep the start detail index, while current (2,1,3) resets it to
    ''' 0.
    ''' </summary>
    Private Sub WriteStateVariables()
        Dim recPosList As List(Of Integer) = New List(Of Integer)
        Dim recPosCategory As Integer
        Dim recPosSubcategory As Integer
        Dim recPosContainer As Integer
        Dim recPosProdDtl As Integer

        recPosCategory = _recPosCategory
        recPosSubcategory = _recPosSubcategory
        recPosContainer = _recPosContainer

        '' Reset the product detail record pointer to 0 if the parent record changed.
        If recPosCategory = _recStartPosCategory And _
            recPosSubcategory = _recStartPosSubcategory And _
            recPosContainer = _recStartPosContainer Then
            recPosProdDtl = _recStartPosProdDtl
        Else
            recPosProdDtl = 0
        End If

        recPosList.Add(recPosCategory)      '' category index
        recPosList.Add(recPosSubcategory)   '' subcategory index
        recPosList.Add(recPosContainer)     '' container index
        recPosList.Add(recPosProdDtl)       '' product detail index

        WorkItem.State.Item("NavigatorPositions") = recPosList

    End Sub

    ''' <summary>
    ''' Fetches the security service on every call and returns the permission for the given view
    ''' name.
    ''' </summary>
    Friend Function SetSecurity(ByVal viewName As String) As TALMEBEX.Infrastructure.Interface.IUnitAccess
        Dim securityService As SecurityController.Interface.Services.ISecurityService = _
            WorkItem.Services.Get(Of SecurityController.Interface.Services.ISecurityService)(True)

        Return securityService.GetUnitPermission(viewName)

    End Function

    ''' <summary>
    ''' Searches the nested lists: a subcategory is looked for only inside the matched category, and
    ''' a container only inside the matched subcategory. When an ID is not found, the matching
    ''' position field keeps its previous value.
    ''' </summary>
    Private Sub UpdateNavigatorPositions(ByVal ctgID As Guid, ByVal subctgID As Guid, ByVal cntnrID As Guid)
        Dim i As Integer
        Dim categoryRecNo As Integer, subcategoryRecNo As Integer, containerRecNo As Integer
        Dim j As Integer
        Dim k As Integer

        '' Select the changed status record
        For i = 0 To _foodDatasetEntity.cFoodCategoryList.Count - 1
            If _foodDatasetEntity.cFoodCategoryList(i).ID = ctgID Then
                categoryRecNo = i
                _recPosCategory = categoryRecNo
                Dim foodCategory As cFoodCategory = _foodDatasetEntity.cFoodCategoryList(i)
                For j = 0 To foodCategory.cProductList.Count - 1
                    If foodCategory.cProductList(j).ID = subctgID Then
                        subcategoryRecNo = j
                        _recPosSubcategory = subcategoryRecNo
                        Dim foodProduct As cProduct = foodCategory.cProductList(j)
                        For k = 0 To foodProduct.cProdContainerList.Count - 1
                            If foodProduct.cProdContainerList(k).ID = cntnrID Then
                                containerRecNo = k
                                _recPosContainer = containerRecNo
                                Exit For
                            End If
                        Next k
                        Exit For
                    End If
                Next j
                Exit For
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Fires the global "StatusUpdate" topic, then pumps pending Windows messages so the status
    ''' text can paint before a long blocking call on the UI thread.
    ''' </summary>
    Private Sub DisplayStatus(ByVal statusMessage As String)
        WorkItem.RootWorkItem.EventTopics.Item("StatusUpdate").Fire(Me, New EventArgs(Of String)(statusMessage), Nothing, PublicationScope.Global)
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Gives the view access to the presenter's protected mouse lock; each lock call should be
    ''' paired with CallUnLockMouse.
    ''' </summary>
    Friend Sub CallLockMouse()
        Me.LockMouse()
    End Sub

    Friend Sub CallUnLockMouse()
        Me.UnLockMouse()
    End Sub
#End Region

End Class
End Namespace
