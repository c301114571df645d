' Presenter for the screen that edits UPC detail products inside a food hierarchy of category,
' subcategory (cProduct), container and detail product. On view ready it takes the food dataset
' from work item state, or fetches it from the food management service, builds each container's
' active and inactive detail lists, and binds the view at remembered navigator positions. Validate
' checks one detail product and collects blocking messages in a shared StringBuilder. Save and
' CheckAndSave read that buffer before they save or allow a close. Save sends the dataset through
' temporarily registered entity translators, reloads it and rebinds the view. Close events go
' through CheckAndSave, which either prompts to save or writes navigator state back to the work
' item for the next view.
Imports TALMEBEX
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.Services
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.CodeController.Interface.Services
Imports TALMEBEX.SystemParameterController.Interface.BusinessEntities
Imports TALMEBEX.SystemParameterController.Interface.Services
Imports TALMEBEX.FoodManagementProxyService
Imports TALMEBEX.Infrastructure.Layout
Imports TALMEBEX.Services.FoodManagement.BusinessObjects
Imports TALMEBEX.FoodManagement.Food.EntityTranslators
Imports TALMEBEX.LoginController.Interface.Services
Imports System.Collections.Generic
Imports System.Text
Imports TALMEBEX.CacheConfigController.Interface.Services
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports TALMEBEX.SecurityController.Interface.Services

Namespace TALMEBEX.FoodManagement.Food
    ''' <summary>
    ''' Inherits from the generic Presenter, so View is typed as IUPCDetailProductsView. WorkItem,
    ''' the save task calls and the LockMouse/UnLockMouse helpers used throughout are not defined in
    ''' this class.
    ''' </summary>
    Public Class UPCDetailProductsViewPresenter
        Inherits Presenter(Of IUPCDetailProductsView)

#Region "Variables"

#Region "Service References"
        Private _foodManagementService As IFoodManagementProxyService
        Private _errorService As IErrorMessageService
        Private _translator As IEntityTranslatorService
        Private _codeService As ICodeService
        Private _systemParmService As ISystemParameterService
#End Region

        ''' <summary>
        ''' The whole food hierarchy being edited. It is shared with other views through
        ''' WorkItem.State("FoodDatasetEntity"), and a successful save replaces it with a freshly
        ''' translated copy.
        ''' </summary>
        Private _foodDatasetEntity As cFoodDatasetEntity

        ''' <summary>
        ''' Holds the blocking validation messages, one per line, from the last Validate call. Save
        ''' and CheckAndSave proceed only when it is empty. Validate and ClearErrorMessages reset it
        ''' by setting Length to 0.
        ''' </summary>
        Private _strErrorMsg As New StringBuilder

        ''' <summary>
        ''' Filled by PopulateContainerUOMDescriptions during OnViewReady.
        ''' GetContainerUOMDescription searches this list, so it stays Nothing until the view is
        ''' ready.
        ''' </summary>
        Private _containerSizeDescriptions As ClientList(Of cCode)

        ''' <summary>
        ''' Each manufacturer list is built and cached the first time its property is read.
        ''' </summary>
        Private _manufacturers As ClientList(Of cManufacturer)
        Private _activeManufacturers As ClientList(Of cManufacturer)
        Private _infoManufacturers As ClientList(Of cManufacturer)
        Private _activeInfoManufacturers As ClientList(Of cManufacturer)

        ''' <summary>
        ''' Cache of every non-blank UPC in the dataset with its date range, used for the duplicate
        ''' stored-UPC check. The first Validate call builds it and later calls reuse it. It leaves
        ''' out only the detail product that was being validated when it was built. Assigning
        ''' Nothing through UPCSForContainer forces a rebuild.
        ''' </summary>
        Private _UPCSForContainer As List(Of structUPCDateCheck)
        ''' <summary>
        ''' The duplicate check compares StoredUPCNumber, with UPCNumber kept alongside. An EndDate
        ''' of Nothing means the range has no end.
        ''' </summary>
        Public Structure structUPCDateCheck
            Friend UPCNumber As String
            Friend StoredUPCNumber As String
            Friend StartDate As DateTime
            Friend EndDate As DateTime?
        End Structure

        ''' <summary>
        ''' Backing fields for the system parameter properties below. Validate reads the two
        ''' delivery-type fields directly, so they hold values only after StateFoodDeliveryType and
        ''' EBTDeliveryType have been read.
        ''' </summary>
        Private _stateFoodDeliveryType As String
        Private _ebtDeliveryType As String = String.Empty
        Private _ebtHostUPCFileLoc As String

        Private _foodModuleSelected As Boolean

        ''' <summary>
        ''' _includeAllDetails comes from work item state on load. The _recStartPos fields are the
        ''' zero-based positions the view is first bound at. The _recPos fields track the current
        ''' selection and are written back to state. A value of -1 marks a lower level that must be
        ''' selected again.
        ''' </summary>
        Private _includeAllDetails As Boolean = False
        Private _recStartPosCategory As Integer = 0
        Private _recStartPosSubcategory As Integer = 0
        Private _recStartPosContainer As Integer = 0
        Private _recStartPosProdDtl As Integer = 0
        Private _recPosCategory As Integer = 0
        Private _recPosSubcategory As Integer = 0
        Private _recPosContainer As Integer = 0
        Private _recPosProdDtl As Integer = 0
        ''' <summary>
        ''' _displayActive chooses which detail list positions refer to: 0 is all, 1 is active, 2 is
        ''' inactive, and any other value falls back to all.
        ''' </summary>
        Private _sortByDesc As Boolean = True
        Private _displayActive As Byte = 1

        Private _cacheConfigService As ICacheConfigService

        Private _usdaCodeList As ClientList(Of cCode)

        Private _vendorPricingType As String
        ''' <summary>
        ''' Tri-state cache: Nothing until APLTypeIsUsed is first read, then the result of that
        ''' parameter check.
        ''' </summary>
        Private _APLTypeIsUsed As Boolean? = Nothing
        Private _APLTypeDefault As String

#End Region

#Region "Events"
        ''' <summary>
        ''' Publishes the current cErrorMessage list on the "ShowMessages" topic. An empty list
        ''' tells subscribers to clear what they display.
        ''' </summary>
        <EventPublication("ShowMessages")> _
          Public Event SendMessages As EventHandler(Of EventArgs(Of ClientList(Of cErrorMessage)))

        '**********PATTERN SEB 4.2*************
        ' AutoLoad Products by given Manufacturer
        <EventPublication("nodeDetails")> _
        Public Event LoadManufacturerDetail As EventHandler(Of EventArgs)

        ''' <summary>
        ''' Asks the navigation tree to select a node by name, for example "nodeDetails" from
        ''' GoToManufacturer or "nodeProductDetails" when a close is cancelled.
        ''' </summary>
        <EventPublication("Select Treenode By Name")> _
        Public Event SelectTreeNodeByName As EventHandler(Of EventArgs(Of String))

        ''' <summary>
        ''' Raised by CheckDigitToolPopup, carrying the detail product whose UPC is being worked on.
        ''' </summary>
        <EventPublication("CheckDigitToolPopup")> _
        Public Event LoadCheckDigitToolPopup As EventHandler(Of EventArgs(Of cDetailProduct))

#End Region

#Region "Constructors"
        ''' <summary>
        ''' Only the food management proxy and the entity translator service come in through the
        ''' constructor. The code, system parameter and cache config services arrive through the
        ''' write-only ServiceDependency properties below.
        ''' </summary>
        Public Sub New(<ServiceDependency()> ByVal foodmanagementService As IFoodManagementProxyService, _
                         <ServiceDependency()> ByVal translator As IEntityTranslatorService)
            MyBase.New()
            _translator = translator
            _foodManagementService = foodmanagementService
        End Sub

#End Region

#Region "Service Properties for ServiceDependency"
        ''' <summary>
        ''' Setter-only injection points. Every member that reads _codeService, _systemParmService
        ''' or _cacheConfigService depends on these having been set.
        ''' </summary>
        <ServiceDependency()> _
        Public WriteOnly Property CodeService() As ICodeService
            Set(ByVal value As ICodeService)
                Me._codeService = value
            End Set
        End Property

        <ServiceDependency()> _
      Public WriteOnly Property SystemParmService() As ISystemParameterService
            Set(ByVal value As ISystemParameterService)
                Me._systemParmService = value
            End Set
        End Property

        <ServiceDependency()> _
        Public WriteOnly Property CacheConfigService() As ICacheConfigService
            Set(ByVal value As ICacheConfigService)
                Me._cacheConfigService = value
            End Set
        End Property

#End Region

#Region "Propeties"
        Friend ReadOnly Property Data() As cFoodDatasetEntity
            Get
                Return _foodDatasetEntity
            End Get
        End Property

        ''' <summary>
        ''' Calls the code service on every read and caches nothing, unlike
        ''' ContainerSizeDescriptions.
        ''' </summary>
        Friend ReadOnly Property ContainerSizeCodes() As ClientList(Of cCode)
            Get
                Return Me._codeService.GetCodeList(CodeTypeList.ContainerSize, True).cCodeList
            End Get
        End Property

        ''' <summary>
        ''' Keeps every container size code whose Status is anything other than "D". The new
        ''' cCodeType serves only as a holder for its list.
        ''' </summary>
        Friend ReadOnly Property ActiveContainerSizeCodes() As ClientList(Of cCode)
            Get
                Dim codes As cCodeType = Me._codeService.GetCodeList(CodeTypeList.ContainerSize, True)
                Dim activeCodes As New cCodeType()
                For Each c As cCode In codes.cCodeList
                    If c.Status <> "D" Then
                        activeCodes.cCodeList.Add(c)
                    End If
                Next

                Return activeCodes.cCodeList
            End Get
        End Property

        Friend ReadOnly Property ContainerSizeDescriptions() As ClientList(Of cCode)
            Get
                Return _containerSizeDescriptions
            End Get
        End Property

        Friend ReadOnly Property UPCFormatCodes() As ClientList(Of cCode)
            Get
                Return Me._codeService.GetCodeList(CodeTypeList.UPCFormat, True).cCodeList
            End Get
        End Property

        ''' <summary>
        ''' Unlike ActiveContainerSizeCodes, this keeps only codes whose Status is exactly "A",
        ''' matched through FindIntheList with a one-key criteria table.
        ''' </summary>
        Friend ReadOnly Property ActiveUPCFormatCodes() As ClientList(Of cCode)
            Get
                Dim allCodes As ClientList(Of cCode) = Me.UPCFormatCodes
                Dim activeCodes As New ClientList(Of cCode)
                Dim criteria As New Hashtable
                criteria.Add("Status", "A")
                allCodes.FindIntheList(criteria, activeCodes)
                Return activeCodes
            End Get
        End Property

        ''' <summary>
        ''' The APL type list is requested with False as the second argument, while the container
        ''' size and UPC format lists pass True.
        ''' </summary>
        Friend ReadOnly Property APLTypeCodes() As ClientList(Of cCode)
            Get
                Return Me._codeService.GetCodeList(CodeTypeList.APLType, False).cCodeList
            End Get
        End Property

        Friend ReadOnly Property ActiveAPLTypeCodes() As ClientList(Of cCode)
            Get
                Dim allCodes As ClientList(Of cCode) = Me.APLTypeCodes
                Dim activeCodes As New ClientList(Of cCode)
                Dim criteria As New Hashtable
                criteria.Add("Status", "A")
                allCodes.FindIntheList(criteria, activeCodes)
                Return activeCodes
            End Get
        End Property

        ''' <summary>
        ''' Cached once it is non-Nothing. It starts from the code returned by
        ''' WICExtensions.AssignCode("SD"), and the "Vendor.PricingStateType" parameter replaces it
        ''' when that parameter has non-blank character text. Save passes this value to
        ''' InitializeAutomaticUpdates.
        ''' </summary>
        Friend ReadOnly Property FoodPricingStateType As String
            Get
                If _vendorPricingType Is Nothing Then
                    _vendorPricingType = WICExtensions.AssignCode("SD")
                    Dim retVendorPricingType As cSystemParameter = _systemParmService.GetSystemParameter("Vendor.PricingStateType")
                    ' If the parameter is missing or has no character value, the default code is used.
                    If retVendorPricingType IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(retVendorPricingType.CharacterValue) Then
                        _vendorPricingType = retVendorPricingType.CharacterValue
                    End If
                End If
                Return _vendorPricingType
            End Get
        End Property


        ''' <summary>
        ''' Read once and kept while non-empty. Save, RegisterTranslators and Validate compare it to
        ''' "EBT" to choose their EBT-specific paths.
        ''' </summary>
        Friend ReadOnly Property StateFoodDeliveryType() As String
            Get
                If String.IsNullOrEmpty(_stateFoodDeliveryType) Then

                    Dim retMethod As cSystemParameter = _systemParmService.GetSystemParameter("System.FoodBenefitDeliveryMethod")
                    _stateFoodDeliveryType = retMethod.CharacterValue
                End If

                Return _stateFoodDeliveryType
            End Get
        End Property

        ''' <summary>
        ''' Cached once it holds non-whitespace text. Validate compares the cached field to
        ''' "Online", and Save passes this value to HasDetailProductOrDPPeerGroupChanged.
        ''' </summary>
        Friend ReadOnly Property EBTDeliveryType() As String
            Get
                If String.IsNullOrWhiteSpace(_ebtDeliveryType) Then
                    Dim retMethod As cSystemParameter = _systemParmService.GetSystemParameter("EBT.EBTDeliveryMethod")
                    _ebtDeliveryType = retMethod.CharacterValue
                End If

                Return _ebtDeliveryType
            End Get
        End Property

        ''' <summary>
        ''' This property and StateAbbreviation read their system parameter on every access, with no
        ''' caching.
        ''' </summary>
        Friend ReadOnly Property FoodDefaultSystemFactor() As Decimal?
            Get
                Dim sysParm As cSystemParameter = _systemParmService.GetSystemParameter("Food.DefaultSystemFactor")
                Return sysParm.DecimalValue
            End Get
        End Property

        Friend ReadOnly Property StateAbbreviation() As String
            Get
                Dim sysParm As cSystemParameter = _systemParmService.GetSystemParameter("System.StateAbbrev")
                Return sysParm.CharacterValue
            End Get
        End Property

        ''' <summary>
        ''' Default indexed property: presenter(code) returns the LongDc of the first USDA container
        ''' size code whose AssignedCd matches ignoring case, or "Not Found" when none does. The
        ''' code list is loaded on first use and kept. For example, if the list holds AssignedCd
        ''' "oz", then presenter("OZ") returns that entry's LongDc.
        ''' </summary>
        Default Friend ReadOnly Property USDAContainerSizeCodes(ByVal containerSizeCd As String) As String
            Get
                Dim strName As String = "Not Found"
                If _usdaCodeList Is Nothing Then
                    _usdaCodeList = _codeService.GetCodeList(CodeTypeList.USDAContainerSizeCodes, True).cCodeList
                End If
                If _usdaCodeList IsNot Nothing Then
                    If _usdaCodeList.Count > 0 Then
                        Dim seldusdaCodeList = From Item In _usdaCodeList _
                                          Where Item.AssignedCd.Equals(containerSizeCd, StringComparison.CurrentCultureIgnoreCase)
                        If seldusdaCodeList IsNot Nothing AndAlso seldusdaCodeList.Count > 0 Then
                            strName = seldusdaCodeList(0).LongDc
                        End If
                    End If
                End If

                Return strName
            End Get

        End Property

        ''' <summary>
        ''' Reads the parameter on every call and also copies the value into _ebtHostUPCFileLoc.
        ''' </summary>
        Friend ReadOnly Property EBTHostUPCFileLoc() As String
            Get
                Dim retMethod As cSystemParameter = _systemParmService.GetSystemParameter("System.EBTHostUPCFileLocation")
                _ebtHostUPCFileLoc = retMethod.CharacterValue

                Return retMethod.CharacterValue
            End Get
        End Property

        ''' <summary>
        ''' True only when the parameter's character value, trimmed and lowercased, equals "yes". So
        ''' "Yes " and "YES" count, while a missing parameter, an empty value or any other text
        ''' gives False.
        ''' </summary>
        Friend ReadOnly Property DefaultHidePricesfromVendor() As Boolean
            Get
                Dim retValue As Boolean = False
                Dim sysParm As cSystemParameter = _systemParmService.GetSystemParameter("Food.DefaultHidePricesfromVendor")
                If sysParm IsNot Nothing AndAlso Not String.IsNullOrEmpty(sysParm.CharacterValue) AndAlso sysParm.CharacterValue.Trim().ToLower() = "yes" Then
                    retValue = True
                End If

                Return retValue
            End Get
        End Property

        ''' <summary>
        ''' Evaluated once with the same trimmed, case-insensitive "yes" rule as
        ''' DefaultHidePricesfromVendor, then served from the nullable cache.
        ''' </summary>
        Friend ReadOnly Property APLTypeIsUsed As Boolean
            Get
                If Not _APLTypeIsUsed.HasValue Then
                    Dim retValue As Boolean = False
                    Dim sysParm As cSystemParameter = _systemParmService.GetSystemParameter("System.EBT.APLTypeIsUsed")
                    If sysParm IsNot Nothing AndAlso Not String.IsNullOrEmpty(sysParm.CharacterValue) AndAlso sysParm.CharacterValue.Trim().ToLower() = "yes" Then
                        retValue = True
                    End If
                    _APLTypeIsUsed = retValue
                End If

                Return _APLTypeIsUsed.Value
            End Get
        End Property

        ''' <summary>
        ''' Looks up the default only while APL types are used and nothing is cached yet. Character
        ''' text is left-padded with zeros to four characters, so "7" becomes "0007" and text
        ''' already four or more characters long stays as it is. Without character text, the integer
        ''' branch prefixes three zeros, so 7 also gives "0007". Stays Nothing when APL types are
        ''' unused or the parameter is absent, and a lookup that yields nothing is repeated on the
        ''' next read.
        ''' </summary>
        Friend ReadOnly Property APLTypeDefault As String
            Get
                If APLTypeIsUsed AndAlso String.IsNullOrWhiteSpace(_APLTypeDefault) Then
                    Dim sysParm As cSystemParameter = _systemParmService.GetSystemParameter("System.EBT.APLTypeDefault")
                    If sysParm IsNot Nothing Then
                        If Not String.IsNullOrEmpty(sysParm.CharacterValue) Then
                            _APLTypeDefault = sysParm.CharacterValue.ToString().PadLeft(4, Char.Parse("0"))
                        ElseIf sysParm.IntegerValue.HasValue Then
                            _APLTypeDefault = "000" & Convert.ToString(sysParm.IntegerValue)
                        End If
                    End If
                End If

                Return _APLTypeDefault
            End Get
        End Property

        ''' <summary>
        ''' Returns the parsed parameter date only when it is strictly later than today. A date
        ''' equal to today, an earlier date, unparsable text or a missing parameter all give
        ''' Nothing. TryParse uses the current culture's date format.
        ''' </summary>
        Friend ReadOnly Property DefaultUPCPLUEndDate() As DateTime?
            Get
                Dim dtsysParm As DateTime
                Dim retValue As DateTime? = Nothing


                Dim sysParm As cSystemParameter = _systemParmService.GetSystemParameter("Food.DefaultUPCPLUEndDate")
                If sysParm IsNot Nothing AndAlso Not String.IsNullOrEmpty(sysParm.CharacterValue) _
                        AndAlso DateTime.TryParse(sysParm.CharacterValue, dtsysParm) _
                        AndAlso DateTime.Compare(dtsysParm, Today) > 0 Then
                    retValue = dtsysParm
                End If

                Return retValue
            End Get
        End Property

        ''' <summary>
        ''' Built once from the dataset's manufacturer list, with a leading blank entry (Guid.Empty,
        ''' empty name) that stands for no manufacturer. Requires _foodDatasetEntity to be loaded
        ''' already. The cache lasts until OnCloseView clears it.
        ''' </summary>
        Public ReadOnly Property Manufacturers() As ClientList(Of cManufacturer)
            Get
                ' 07/25/2013 - changed InfoManufacturers to Manufacturers
                If _manufacturers Is Nothing Then
                    Dim manufacturerList As ClientList(Of cManufacturer)
                    Dim manufacturer As cManufacturer
                    manufacturerList = New ClientList(Of cManufacturer)
                    manufacturerList.Clear()
                    'Add the none option
                    manufacturer = New cManufacturer()
                    manufacturer.ID = Guid.Empty
                    manufacturer.Name = String.Empty
                    ' Status "A" keeps the blank entry in ActiveManufacturers too.
                    manufacturer.Status = "A"
                    manufacturerList.Add(manufacturer)
                    'add the rest of the manufacturers
                    For Each manufacturer In _foodDatasetEntity.cManufacturerList
                        manufacturerList.Add(manufacturer)
                    Next

                    _manufacturers = manufacturerList
                End If

                Return _manufacturers
            End Get
        End Property

        ''' <summary>
        ''' Filters Manufacturers on Status "A" once and caches the result, so the blank entry is
        ''' included.
        ''' </summary>
        Public ReadOnly Property ActiveManufacturers() As ClientList(Of cManufacturer)
            Get
                If _activeManufacturers Is Nothing Then
                    Dim allManufacturers As ClientList(Of cManufacturer) = Manufacturers
                    Dim activeList As New ClientList(Of cManufacturer)
                    Dim criteria As New Hashtable
                    criteria.Add("Status", "A")
                    allManufacturers.FindIntheList(criteria, activeList)
                    _activeManufacturers = activeList
                End If
                Return _activeManufacturers
            End Get
        End Property

        ''' <summary>
        ''' Built the same way as Manufacturers, from the same dataset list, but kept in its own
        ''' cache.
        ''' </summary>
        Public ReadOnly Property InfoManufacturers() As ClientList(Of cManufacturer)
            Get
                If _infoManufacturers Is Nothing Then
                    Dim manufacturerList As ClientList(Of cManufacturer)
                    Dim manufacturer As cManufacturer
                    manufacturerList = New ClientList(Of cManufacturer)
                    manufacturerList.Clear()
                    'Add the none option
                    manufacturer = New cManufacturer()
                    manufacturer.ID = Guid.Empty
                    manufacturer.Name = String.Empty
                    manufacturer.Status = "A"
                    manufacturerList.Add(manufacturer)
                    'add the rest of the manufacturers
                    For Each manufacturer In _foodDatasetEntity.cManufacturerList
                        manufacturerList.Add(manufacturer)
                    Next

                    _infoManufacturers = manufacturerList
                End If

                Return _infoManufacturers
            End Get
        End Property

        ''' <summary>
        ''' Status "A" filter over InfoManufacturers, cached on first read.
        ''' </summary>
        Public ReadOnly Property ActiveInfoManufacturers() As ClientList(Of cManufacturer)
            Get
                If _activeInfoManufacturers Is Nothing Then
                    Dim allManufacturers As ClientList(Of cManufacturer) = InfoManufacturers
                    Dim activeList As New ClientList(Of cManufacturer)
                    Dim criteria As New Hashtable
                    criteria.Add("Status", "A")
                    allManufacturers.FindIntheList(criteria, activeList)
                    _activeInfoManufacturers = activeList
                End If
                Return _activeInfoManufacturers
            End Get
        End Property

        ''' <summary>
        ''' Setting a different category index resets the subcategory index to -1, so the lower
        ''' level counts as unselected. Setting the same value leaves it untouched. The reset writes
        ''' the field directly, so it does not also reset the container index.
        ''' </summary>
        Friend Property RecPosCategory() As Integer
            Get
                Return _recPosCategory
            End Get
            Set(ByVal value As Integer)
                If value <> _recPosCategory Then
                    _recPosSubcategory = -1
                End If

                _recPosCategory = value
            End Set
        End Property

        ''' <summary>
        ''' The same rule one level down: a new subcategory index sets the container index to -1,
        ''' and RecPosContainer in turn resets the detail index when it changes.
        ''' </summary>
        Friend Property RecPosSubcategory() As Integer
            Get
                Return _recPosSubcategory
            End Get
            Set(ByVal value As Integer)
                If value <> _recPosSubcategory Then
                    _recPosContainer = -1
                End If

                _recPosSubcategory = value
            End Set
        End Property

        Friend Property RecPosContainer() As Integer
            Get
                Return _recPosContainer
            End Get
            Set(ByVal value As Integer)
                If value <> _recPosContainer Then
                    _recPosProdDtl = -1
                End If

                _recPosContainer = value
            End Set
        End Property

        Friend Property RecPosProdDtl() As Integer
            Get
                Return _recPosProdDtl
            End Get
            Set(ByVal value As Integer)
                _recPosProdDtl = value
            End Set
        End Property

        ''' <summary>
        ''' Only GetStateVariables sets this, from the "IncludeAllUPCDetails" state entry.
        ''' WriteStateVariables removes that entry, so the flag applies to a single load.
        ''' </summary>
        Friend ReadOnly Property IncludeAllDetails() As Boolean
            Get
                Return _includeAllDetails
            End Get
        End Property

        ''' <summary>
        ''' Kept across views in the "UPCDetailSort" state entry. DisplayActive is kept the same way
        ''' in "UPCDetailIncludes".
        ''' </summary>
        Friend Property SortByDesc() As Boolean
            Get
                Return _sortByDesc
            End Get
            Set(ByVal value As Boolean)
                _sortByDesc = value
            End Set
        End Property

        Friend Property DisplayActive() As Byte
            Get
                Return _displayActive
            End Get
            Set(ByVal value As Byte)
                _displayActive = value
            End Set
        End Property

        ''' <summary>
        ''' Exposed so callers can reset the duplicate-UPC cache. Assigning Nothing makes the next
        ''' Validate rebuild it from the current dataset.
        ''' </summary>
        Friend Property UPCSForContainer() As List(Of structUPCDateCheck)
            Get
                Return _UPCSForContainer
            End Get
            Set(ByVal value As List(Of structUPCDateCheck))
                _UPCSForContainer = value
            End Set
        End Property
#End Region

#Region "Methods"

        ''' <summary>
        ''' The order of steps matters. Container size descriptions are loaded first because
        ''' creating a detail product looks them up. GetStateVariables then loads the dataset and
        ''' positions, which the list build (using sort order 0 here) and BindData rely on. The view
        ''' is bound at the start positions, not the current ones. The mouse is unlocked in Finally
        ''' even if loading throws.
        ''' </summary>
        Public Overrides Sub OnViewReady()
            MyBase.OnViewReady()
            Try
                LockMouse()

                MyBase.AddSaveTask("Save", "&Save")

                PopulateContainerUOMDescriptions()

                GetStateVariables()
                ' 05/18/2013 - changing from just Ineffective to Inacive Details
                InitializeActiveInactiveLists(_foodDatasetEntity, 0)

                MyBase.View.BindData(_recStartPosCategory, _recStartPosSubcategory, _recStartPosContainer, _recStartPosProdDtl)

                ShowSystemMessage()
            Finally
                UnLockMouse()
            End Try
        End Sub

        ''' <summary>
        ''' Returns True after the dataset was saved, or needed no save, and the view was rebound.
        ''' It shows a message and returns False when Validate left blocking errors or when, on EBT,
        ''' new UPCs lack peer group pricing.
        ''' </summary>
        Protected Overrides Function Save() As Boolean
            Dim blnRtn As Boolean = True

            Try
                LockMouse()

                Me.View.SetFocus()

                ' Putting the entity into work item state first keeps other views on the same
                ' object even when this save stops early.
                Me.WorkItem.State("FoodDatasetEntity") = _foodDatasetEntity

                Dim strConfirmMsg As String = String.Empty
                ' On EBT, InitializeAutomaticUpdates fills NewUPCNoPGPricingTbl. Any entry there
                ' becomes a confirmation message, and that message stops this save.
                If StateFoodDeliveryType = "EBT" Then
                    _foodDatasetEntity.InitializeAutomaticUpdates(FoodPricingStateType)
                    If _foodDatasetEntity.NewUPCNoPGPricingTbl.Count > 0 Then
                        Dim intCount As Integer = 0
                        Dim peerGroupDescriptions As String = String.Empty
                        ' Joins the table's values into one phrase. With values A, B and C the
                        ' loop builds "A", then "A, B", then "A, B and C". With two values it
                        ' gives "A and B". With a single entry Case 1 is tested first, so the
                        ' result is just "A".
                        For Each pgp As System.Collections.DictionaryEntry In _foodDatasetEntity.NewUPCNoPGPricingTbl
                            intCount += 1
                            Select Case intCount
                                Case 1
                                    peerGroupDescriptions = pgp.Value
                                Case _foodDatasetEntity.NewUPCNoPGPricingTbl.Count
                                    peerGroupDescriptions = peerGroupDescriptions & " and " & pgp.Value
                                Case Else
                                    peerGroupDescriptions = peerGroupDescriptions & ", " & pgp.Value
                            End Select
                        Next
                        ' The message text is a format string whose first placeholder receives the
                        ' joined peer group descriptions.
                        Dim errorMsg = Me.WorkItem.Services.Get(Of IErrorMessageService)(True).GetErrorMessage(30023)
                        errorMsg.PublicErrorDc = String.Format(errorMsg.PublicErrorDc, peerGroupDescriptions)
                        strConfirmMsg = errorMsg.PublicErrorDc & vbCrLf
                    End If
                End If

                If _strErrorMsg Is Nothing OrElse _strErrorMsg.Length <= 0 Then
                    If String.IsNullOrEmpty(strConfirmMsg) Then
                        ' The current selection is captured before saving because the dataset is
                        ' replaced by a reloaded copy. Its objects are found again later by ID.
                        Dim cFCategory As cFoodCategory = Me.View.CurrentBoundCategory
                        Dim cProduct As cProduct = Me.View.CurrentBoundSubcategory
                        Dim cPrdContainer As cProdContainer = Me.View.CurrentBoundContainer
                        Dim cPrdDtlProduct As cDetailProduct = Me.View.CurrentBoundItem

                        Me.DisplayStatus("Saving Food Changes...")
                        ' Only when something changed: change flags are refreshed, change
                        ' reporting stops, and unchanged rows are removed, so that only edits are
                        ' translated and sent.
                        If _foodDatasetEntity.CheckIfSaveNeeded Then
                            _foodDatasetEntity.HasDetailProductOrDPPeerGroupChanged(EBTDeliveryType)
                            StopReportingChanges(_foodDatasetEntity)
                            _foodDatasetEntity.RemoveUnchanged()
                            ' now translate the entities so we can save them on the server
                            Dim translators As List(Of IEntityTranslator) = RegisterTranslators()
                            Try
                            ' The translators registered just above are needed in both directions,
                            ' and Finally removes them even if the service call or a translation
                            ' throws. When the save returns Nothing, the full dataset is fetched
                            ' again instead.
                            Dim ds As FoodDatasetEntity = _foodManagementService.SaveFoods(_translator.Translate(Of FoodDatasetEntity)(_foodDatasetEntity))

                            If ds IsNot Nothing Then
                                _foodDatasetEntity = _translator.Translate(Of cFoodDatasetEntity)(ds)
                            Else
                                _foodDatasetEntity = _translator.Translate(Of cFoodDatasetEntity)(_foodManagementService.GetFoods())
                            End If

                            If ds IsNot Nothing Then
                                ds.Dispose()
                            End If
                            ds = Nothing

                            Finally
                            'UnWind any registered translators
                            Me.RemoveTranslators(translators)
                            End Try
                            ' After a save the cache config service refreshes food rules. The
                            ' filtered detail lists are rebuilt for the reloaded objects using the
                            ' view's current sort.
                            _cacheConfigService.UpdateFoodRule()

                            InitializeActiveInactiveLists(_foodDatasetEntity, View.CurrentSort)

                            Me.WorkItem.State("FoodDatasetEntity") = _foodDatasetEntity
                        End If

                        ' When a detail product was selected, positions are recomputed by ID in
                        ' the new dataset. Otherwise the view is bound with its defaults.
                        If cPrdDtlProduct IsNot Nothing Then
                            UpdateNavigatorPositions(cFCategory.ID, cProduct.ID, cPrdContainer.ID, cPrdDtlProduct.ID)
                            View.BindData(_recPosCategory, _recPosSubcategory, _recPosContainer, _recPosProdDtl)
                        Else
                            View.BindData()
                        End If

                        Me.DisplayStatus("Ready")
                        blnRtn = True
                        ' Exit Try skips the message display below, and Finally still runs.
                        Exit Try
                    End If
                End If
                ' Also show the validation error messages, if there are any.
                If _strErrorMsg Is Nothing OrElse _strErrorMsg.Length <= 0 Then
                    strConfirmMsg = strConfirmMsg
                Else
                    strConfirmMsg = _strErrorMsg.ToString() & strConfirmMsg
                End If
                ' Reached only when no save happened. Blocking validation text comes before any
                ' EBT confirmation text, and both are shown in one box.
                If Not String.IsNullOrEmpty(strConfirmMsg) Then
                    MessageBox.Show(strConfirmMsg, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                End If
                blnRtn = False
            Finally
                UnLockMouse()
            End Try

            Me.View.SetFocus()
            Return blnRtn
        End Function

        ''' <summary>
        ''' On success the view becomes read-only before the base class finishes the save.
        ''' </summary>
        Protected Overrides Sub EndSave(ByVal isdone As Boolean)
            If isdone Then
                Me.View.MakeReadOnly(True)
            End If

            MyBase.EndSave(isdone)
        End Sub

        Protected Overrides Sub PrepareToClose()
            MyBase.PrepareToClose()
            ' if there are any local variables, make sure you set them to nothing in here as this prevents 
            ' objects from being left on the heap
            Me.View.PrepareToClose()
        End Sub

        ''' <summary>
        ''' Decides whether the view may close. If the food node was just selected, there is no save
        ''' prompt and only outstanding validation errors can block. Otherwise unsaved changes
        ''' trigger a Yes/No/Cancel prompt. On True, the food-node case saves navigator state, and
        ''' the other case drops the shared dataset and positions from state so the next view
        ''' reloads from the service.
        ''' </summary>
        Protected Overloads Function CheckAndSave() As Boolean
            Me.View.SetFocus()

            Dim RetValue As Boolean = True

            Me.WorkItem.State("FoodDatasetEntity") = _foodDatasetEntity

            If _foodModuleSelected Then

                'not been checking in with the food module, send check in message
                ' Also show the validation error messages, if there are any.
                RetValue = (_strErrorMsg Is Nothing OrElse _strErrorMsg.Length <= 0)
                If Not RetValue Then
                    MessageBox.Show(_strErrorMsg.ToString(), "Save Information", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                End If
            Else

                ' Yes saves and returns Save's result. No discards the changes by returning True
                ' and publishing an empty message list. Cancel reselects "nodeProductDetails" and
                ' returns False to stop the close.
                If _foodDatasetEntity.HasChanges() Then
                    Dim _errorService As IErrorMessageService = Me.WorkItem.Services.Get(Of IErrorMessageService)(True)
                    Dim eMsg = _errorService.GetErrorMessage(9041)
                    Dim dr As DialogResult = MessageBox.Show(eMsg.PublicErrorDc, "Save Confirmation", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)

                    Select Case dr
                        Case Windows.Forms.DialogResult.Yes
                            RetValue = Me.Save()
                        Case Windows.Forms.DialogResult.No
                            RetValue = True
                            Dim errorList As New ClientList(Of cErrorMessage)
                            RaiseEvent SendMessages(Me, New EventArgs(Of ClientList(Of cErrorMessage))(errorList))
                        Case Windows.Forms.DialogResult.Cancel
                            Dim e As New EventArgs(Of String)
                            e.Data = "nodeProductDetails"
                            RaiseEvent SelectTreeNodeByName(Me, e)
                            RetValue = False
                    End Select
                Else
                    RetValue = True
                End If
            End If

            If RetValue Then
                If _foodModuleSelected Then
                    'Re-position to the new Product if one was added.
                    If Me.View.CurrentBoundContainer IsNot Nothing AndAlso Me.View.CurrentBoundItem IsNot Nothing AndAlso Me.View.CurrentBoundItem.isNew Then
                        ' A newly added detail product is found again after sorting the list the
                        ' view shows (chosen by DisplayActive), so the stored detail index points
                        ' at it. Sorts 0 and 1 select the container's two comparison methods, and
                        ' any other sort value leaves the order unchanged.
                        Dim newdtlId As Guid = Me.View.CurrentBoundItem.ID
                        Dim dtList As ClientList(Of cDetailProduct)
                        Select Case DisplayActive
                            Case 0
                                dtList = Me.View.CurrentBoundContainer.cDetailProductList
                            Case 1
                                dtList = Me.View.CurrentBoundContainer.cDetailActiveProductList
                            Case 2
                                dtList = Me.View.CurrentBoundContainer.cDetailInactiveProductList
                            Case Else
                                dtList = Me.View.CurrentBoundContainer.cDetailProductList
                        End Select
                        If Me.View.CurrentSort = 0 Then
                            dtList.Sort(AddressOf Me.View.CurrentBoundContainer.CompareDetailsByDescAndEffectDt)
                        ElseIf Me.View.CurrentSort = 1 Then
                            dtList.Sort(AddressOf Me.View.CurrentBoundContainer.CompareDetailsByUPCAndEffectDt)
                        End If
                        If Not newdtlId = Guid.Empty Then
                            For dp As Integer = 0 To dtList.Count - 1
                                If dtList.Item(dp).ID = newdtlId Then
                                    _recPosProdDtl = dp
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                    WriteStateVariables()
                Else
                    Me.WorkItem.State.Remove("FoodDatasetEntity")
                    Me.WorkItem.State.Remove("NavigatorPositions")
                End If
            End If

            ' The flag is one-shot. Each check clears it, so a later close without a new "Food
            ' Node Selected" event prompts again.
            _foodModuleSelected = False

            Return RetValue
        End Function

        ''' <summary>
        ''' Drops the dataset, manufacturer and UPC caches, removes the save task and system
        ''' message, then disposes the view (when it is disposable) and finally this presenter.
        ''' </summary>
        Public Sub OnCloseView()
            MyBase.CloseView()
            ' remove all data entity references
            _foodDatasetEntity = Nothing
            _manufacturers = Nothing
            _activeManufacturers = Nothing
            _UPCSForContainer = Nothing

            Me.RemoveSaveTask()
            Me.RemoveSystemMessage()

            If TypeOf Me.View Is IDisposable Then
                DirectCast(Me.View, IDisposable).Dispose()
            End If
            Me.Dispose()
        End Sub

        ''' <summary>
        ''' Writes CheckAndSave's answer back into the event args, so the publisher knows whether
        ''' closing was allowed. The view is torn down only when it was.
        ''' </summary>
        Private Sub CloseMyView(ByVal e As EventArgs(Of Boolean))
            e.Data = Me.CheckAndSave()

            If e.Data Then
                OnCloseView()
            End If
        End Sub

        ''' <summary>
        ''' The "CloseYourView" and "Close" topics both run the same check on the UI thread.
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
        ''' Marks that the coming close is caused by moving to the food module node. CheckAndSave
        ''' reads this flag and resets it.
        ''' </summary>
        <EventSubscription("Food Node Selected", Thread:=ThreadOption.UserInterface)> _
        Public Sub SetFoodModuleSelected(ByVal sender As Object, ByVal e As EventArgs)
            _foodModuleSelected = True
        End Sub

        ''' <summary>
        ''' Requires a bound container. The new detail product takes the container's ID, its size
        ''' code, and that code's description from ContainerSizeDescriptions.
        ''' </summary>
        Friend Function CreateDetailProduct() As cDetailProduct
            Return New cDetailProduct(True, Me.View.CurrentBoundContainer.ID, Me.View.CurrentBoundContainer.ContainerSizeCd, GetContainerUOMDescription(Me.View.CurrentBoundContainer.ContainerSizeCd))
        End Function

        ''' <summary>
        ''' Reads the cached fields, not the properties, so it returns Nothing until APLTypeIsUsed
        ''' and APLTypeDefault have been evaluated. It also returns Nothing when APL types are
        ''' unused or no default is configured.
        ''' </summary>
        Friend Function CreateDefaultDetailProductAPLType(ByVal DP_ID As Guid) As cDetailProductAPLType
            Dim defaultAPLType As cDetailProductAPLType = Nothing
            If _APLTypeIsUsed AndAlso Not String.IsNullOrWhiteSpace(_APLTypeDefault) Then
                defaultAPLType = New cDetailProductAPLType(True, DP_ID, _APLTypeDefault)
            End If

            Return defaultAPLType
        End Function

        ''' <summary>
        ''' Checks one detail product against its attribute rules and against rules that span
        ''' records. Every finding is published through SendMessages, but only blocking ones go into
        ''' _strErrorMsg. The return value is True exactly when _strErrorMsg ends empty. A Nothing
        ''' item clears the buffer and returns True without publishing anything.
        ''' </summary>
        Friend Function Validate(ByVal item As cDetailProduct, ByRef allItems As ClientList(Of cDetailProduct), _
                                    ByVal prod As cProduct, ByVal fc As cFoodCategory) As Boolean

            ' The item receives context flags before validation runs. The EBT and Online values
            ' come from the cached fields, the peer groups from the dataset, and
            ' CashValueVoucherIn falls back to False when the bound category's value is Nothing.
            If item IsNot Nothing Then
                item.EBTState = WICExtensions.IsEqual(_stateFoodDeliveryType, "EBT")
                item.OnlineEBT = WICExtensions.IsEqual(_ebtDeliveryType, "Online")
                item.cPeerGroupList = _foodDatasetEntity.cPeerGroupList
                item.CashValueVoucherIn = If(Me.View.CurrentBoundCategory.CashValueVoucherIn, False)
                item.APLTypeIsUsed = _APLTypeIsUsed

                Dim results As ValidationResults = Validation.Validate(Of cDetailProduct)(item)
                Dim _errorService As IErrorMessageService = Me.WorkItem.Services.Get(Of IErrorMessageService)(True)
                Dim ecClientlist As New ClientList(Of cErrorMessage)

                _strErrorMsg.Length = 0
                ' Each validation message holds a numeric error ID, which is looked up and
                ' formatted with the result's parameters. Messages whose MessageBoxType is absent
                ' or equals 16 block saving. The others are only published.
                For Each valResult As WICValidationResult In results
                    Dim errMsg As cErrorMessage = _errorService.GetErrorMessage(Convert.ToInt32(valResult.Message))
                    errMsg.PublicErrorDc = String.Format(errMsg.PublicErrorDc, valResult.Parameters)

                    If Not errMsg.MessageBoxType.HasValue OrElse errMsg.MessageBoxType.Value = 16 Then
                        _strErrorMsg.AppendLine(errMsg.PublicErrorDc)
                    End If
                    ecClientlist.Add(errMsg)

                Next

                ' more detailed edits to be done in the presenter
                ' container level
                If _UPCSForContainer Is Nothing Then
                    ' The UPC cache covers all categories, not just the current container, and
                    ' skips blank UPCs and the item being validated.
                    _UPCSForContainer = New List(Of structUPCDateCheck)
                    For Each category As cFoodCategory In _foodDatasetEntity.cFoodCategoryList
                        For Each product As cProduct In category.cProductList
                            For Each pc As cProdContainer In product.cProdContainerList
                                For Each dp As cDetailProduct In pc.cDetailProductList
                                    If dp.UPC IsNot Nothing AndAlso Not String.IsNullOrEmpty(dp.UPC.Trim) AndAlso Not dp.ID = item.ID Then
                                        Dim tempUPCSForContainer As New structUPCDateCheck
                                        tempUPCSForContainer.UPCNumber = dp.UPC.Trim
                                        If dp.StoredUPC IsNot Nothing Then
                                            tempUPCSForContainer.StoredUPCNumber = dp.StoredUPC.Trim
                                        Else
                                            tempUPCSForContainer.StoredUPCNumber = String.Empty
                                        End If
                                        tempUPCSForContainer.StartDate = dp.EffectiveDtDate
                                        tempUPCSForContainer.EndDate = dp.EndDtDate
                                        _UPCSForContainer.Add(tempUPCSForContainer)
                                    End If
                                Next
                            Next
                        Next
                    Next
                End If

                ' A stored UPC conflicts when another detail product has the same trimmed stored
                ' UPC and the two date ranges overlap, including ranges that touch on a single
                ' day. For example, another range from day 1 to day 10 is skipped when the item
                ' starts on day 11, but conflicts when it starts on day 10. A range without an end
                ' date is treated as never ending. At most one conflict is reported.
                If item.StoredUPC IsNot Nothing AndAlso Not String.IsNullOrEmpty(item.StoredUPC.Trim) Then
                    For Each testUPCS As structUPCDateCheck In _UPCSForContainer
                        If Not String.IsNullOrEmpty(testUPCS.StoredUPCNumber) AndAlso testUPCS.StoredUPCNumber = item.StoredUPC.Trim Then
                            If testUPCS.EndDate.HasValue Then
                                ' testUPCS EndDate ends before the item.EffectiveDtDate so continue
                                If testUPCS.EndDate.Value.Date < item.EffectiveDtDate Then Continue For
                            End If
                            If item.ViewEndDate.HasValue Then
                                ' testUPCS.StartDate is later than the item.ViewEndDate so continue
                                If item.ViewEndDate.Value.Date < testUPCS.StartDate.Date Then Continue For
                            End If
                            Dim _errorService1 As IErrorMessageService = Me.WorkItem.Services.Get(Of IErrorMessageService)(True)
                            Dim ecClientlistuniquenumber = _errorService1.GetErrorMessage(30004)
                            ecClientlistuniquenumber.PublicErrorDc = String.Format(ecClientlistuniquenumber.PublicErrorDc, item.UPC)
                            ecClientlist.Add(ecClientlistuniquenumber)
                            _strErrorMsg.AppendLine(ecClientlistuniquenumber.PublicErrorDc)
                            Exit For
                        End If
                    Next
                End If

                ' On EBT the item's dates must lie within the bound subcategory's dates (message
                ' 9022 for the start, 9059 for the end). Otherwise the bound container's dates are
                ' used. An item without an end date skips the end check.
                If _stateFoodDeliveryType = "EBT" Then
                    Dim sc As cProduct = Me.View.CurrentBoundSubcategory
                    If sc IsNot Nothing Then
                        If sc.EffectiveDate.HasValue AndAlso item.EffectiveDtDate < sc.EffectiveDate.Value.Date Then
                            Dim _errorService1 As IErrorMessageService = Me.WorkItem.Services.Get(Of IErrorMessageService)(True)
                            Dim ecClientlistEffectivedate = _errorService1.GetErrorMessage(9022)
                            ecClientlistEffectivedate.PublicErrorDc = String.Format(ecClientlistEffectivedate.PublicErrorDc, "Effective Date", "Subcategory's Effective Date " & sc.EffectiveDate.Value.ToString("MM/dd/yyyy"))
                            ecClientlist.Add(ecClientlistEffectivedate)
                            _strErrorMsg.AppendLine(ecClientlistEffectivedate.PublicErrorDc)
                        End If

                        If item.ViewEndDate.HasValue Then
                            If sc.EndDate.HasValue AndAlso item.ViewEndDate.Value.Date > sc.EndDate.Value.Date Then
                                Dim _errorService1 As IErrorMessageService = Me.WorkItem.Services.Get(Of IErrorMessageService)(True)
                                Dim ecClientlistEndDate = _errorService1.GetErrorMessage(9059)
                                ecClientlistEndDate.PublicErrorDc = String.Format(ecClientlistEndDate.PublicErrorDc, "End Date", "Subcategory's End Date " & sc.EndDate.Value.ToString("MM/dd/yyyy"))
                                ecClientlist.Add(ecClientlistEndDate)
                                _strErrorMsg.AppendLine(ecClientlistEndDate.PublicErrorDc)
                            End If
                        End If
                    End If

                    ' Applies only on EBT. Message 30021 is added when the product has a view
                    ' manufacturer and the category is neither formula nor medical food. Message
                    ' 30022 is added when both the product and the detail product have a view
                    ' manufacturer.
                    Dim isViewMenu As Boolean = Not (prod.ViewMan_ID = Guid.Empty)
                    Dim isInfoMenu As Boolean = Not (fc.FormulaIn OrElse (fc.MedicalFoodIn.HasValue AndAlso fc.MedicalFoodIn.Value))

                    If isViewMenu And isInfoMenu Then ' info category view manufacturer
                        Dim _errorService1 As IErrorMessageService = Me.WorkItem.Services.Get(Of IErrorMessageService)(True)
                        Dim ecClientlistViewManufacturerNoInfo As cErrorMessage = _errorService1.GetErrorMessage(30021)
                        ecClientlist.Add(ecClientlistViewManufacturerNoInfo)
                        _strErrorMsg.AppendLine(ecClientlistViewManufacturerNoInfo.PublicErrorDc)
                    End If

                    If prod.ViewMan_ID <> Guid.Empty And item.ViewMan_ID <> Guid.Empty Then
                        Dim _errorService1 As IErrorMessageService = Me.WorkItem.Services.Get(Of IErrorMessageService)(True)
                        Dim ecClientlistProductViewManNoDetailProductViewMan As cErrorMessage = _errorService1.GetErrorMessage(30022)
                        ecClientlist.Add(ecClientlistProductViewManNoDetailProductViewMan)
                        _strErrorMsg.AppendLine(ecClientlistProductViewManNoDetailProductViewMan.PublicErrorDc)
                    End If
                Else
                    Dim container As cProdContainer = Me.View.CurrentBoundContainer
                    If container IsNot Nothing Then
                        If container.EffectiveDate.HasValue AndAlso item.EffectiveDtDate < container.EffectiveDate.Value Then
                            Dim _errorService1 As IErrorMessageService = Me.WorkItem.Services.Get(Of IErrorMessageService)(True)
                            Dim ecClientlistEffectiveDate = _errorService1.GetErrorMessage(9022)
                            ecClientlistEffectiveDate.PublicErrorDc = String.Format(ecClientlistEffectiveDate.PublicErrorDc, "Effective Date", "Container's Effective Date " & container.EffectiveDate.Value.ToString("MM/dd/yyyy"))
                            ecClientlist.Add(ecClientlistEffectiveDate)
                            _strErrorMsg.AppendLine(ecClientlistEffectiveDate.PublicErrorDc)
                        End If

                        If item.ViewEndDate.HasValue Then
                            If container.EndDate.HasValue AndAlso item.ViewEndDate.Value.Date > container.EndDate.Value.Date Then
                                Dim _errorService1 As IErrorMessageService = Me.WorkItem.Services.Get(Of IErrorMessageService)(True)
                                Dim ecClientlistEndDate = _errorService1.GetErrorMessage(9059)
                                ecClientlistEndDate.PublicErrorDc = String.Format(ecClientlistEndDate.PublicErrorDc, "End Date", "Container's End Date " & container.EndDate.Value.ToString("MM/dd/yyyy"))
                                ecClientlist.Add(ecClientlistEndDate)
                                _strErrorMsg.AppendLine(ecClientlistEndDate.PublicErrorDc)
                            End If
                        End If
                    End If
                End If

                ' Runs only within the bound container. The first query keeps details that have an
                ' end date and whose range lies inside the item's range or crosses its end or
                ' start. The second looks among those for a different ID with the same trimmed
                ' description, ignoring case. Example: an item from day 5 to day 20 collides with
                ' a same-named detail from day 15 to day 30, because that detail starts before the
                ' item ends and ends after it.
                If Me.View.CurrentBoundContainer IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(item.Description) Then
                    Dim detailProductDescriptionDupe As cDetailProduct = Nothing
                    ' find all detail products whose date range overlaps the new one
                    Dim detailProductsWithSameDescription = From dpItem As cDetailProduct In Me.View.CurrentBoundContainer.cDetailProductList _
                                                    Where (dpItem.ViewEndDate.HasValue AndAlso ((dpItem.EffectiveDtDate >= item.EffectiveDtDate AndAlso dpItem.ViewEndDate.Value <= item.ViewEndDate.Value) _
                                                    OrElse (dpItem.EffectiveDtDate <= item.ViewEndDate.Value AndAlso dpItem.ViewEndDate.Value >= item.ViewEndDate.Value) _
                                                    OrElse (dpItem.ViewEndDate.Value >= item.EffectiveDtDate AndAlso dpItem.EffectiveDtDate <= item.EffectiveDtDate)))

                    ' among the overlapping details, find another one with the same description
                    If detailProductsWithSameDescription IsNot Nothing Then
                        detailProductDescriptionDupe = (From dp As cDetailProduct In detailProductsWithSameDescription _
                                                Where dp.ID <> item.ID _
                                                AndAlso Not String.IsNullOrWhiteSpace(dp.Description) AndAlso Not String.IsNullOrWhiteSpace(item.Description) _
                                                AndAlso String.Compare(dp.Description.Trim(), item.Description.Trim(), True) = 0 _
                                                ).FirstOrDefault()
                        If detailProductDescriptionDupe IsNot Nothing AndAlso detailProductDescriptionDupe IsNot item Then
                            Dim _errorService1 As IErrorMessageService = Me.WorkItem.Services.Get(Of IErrorMessageService)(True)
                            Dim ecClientlistEndDate = _errorService1.GetErrorMessage(9034)
                            ecClientlistEndDate.PublicErrorDc = String.Format(ecClientlistEndDate.PublicErrorDc, "Detail Product " & item.Description.Trim(), item.EffectiveDtDate.ToString("MM/dd/yyyy"), item.ViewEndDate.Value.Date.ToString("MM/dd/yyyy"))
                            ecClientlist.Add(ecClientlistEndDate)
                            _strErrorMsg.AppendLine(ecClientlistEndDate.PublicErrorDc)
                        End If
                    End If
                End If
                ' All findings are published, blocking or not. The caller gets True only when none
                ' of them were blocking.
                RaiseEvent SendMessages(Me, New EventArgs(Of ClientList(Of cErrorMessage))(ecClientlist))
                Return (_strErrorMsg Is Nothing OrElse _strErrorMsg.Length = 0)
            Else
                _strErrorMsg.Length = 0
                Return True
            End If
        End Function

        ''' <summary>
        ''' Exact, case-sensitive match on AssignedCd. An unknown or Nothing code gives an empty
        ''' string.
        ''' </summary>
        Friend Function GetContainerUOMDescription(ByVal UOMCode As String) As String
            Dim strUomDesc As String = String.Empty
            For Each sizeCode As cCode In Me.ContainerSizeDescriptions
                If sizeCode.AssignedCd = UOMCode Then
                    strUomDesc = sizeCode.LongDc
                    Exit For
                End If
            Next
            Return strUomDesc
        End Function

        Private Sub PopulateContainerUOMDescriptions()
            ' get the container size codes
            _containerSizeDescriptions = Me.ContainerSizeCodes
        End Sub

        ''' <summary>
        ''' Rebuilds each container's filtered detail lists from its master list, passing the sort
        ''' order and whether the owning category is formula or medical food. Must run again
        ''' whenever the dataset object is replaced.
        ''' </summary>
        Public Sub InitializeActiveInactiveLists(ByRef foodDS As cFoodDatasetEntity, ByVal SortOrder As Integer)
            For Each category As cFoodCategory In foodDS.cFoodCategoryList
                For Each product As cProduct In category.cProductList
                    For Each container As cProdContainer In product.cProdContainerList
                        container.MasterDtlProductListToFilteredLists(SortOrder, category.FormulaIn OrElse (category.MedicalFoodIn.HasValue AndAlso category.MedicalFoodIn.Value))
                    Next
                Next
            Next
        End Sub

        ''' <summary>
        ''' The manufacturer ID goes into root work item state only when one is given. The
        ''' "nodeDetails" node is requested either way.
        ''' </summary>
        Public Sub GoToManufacturer(ByVal manufacturerID As Guid)
            If manufacturerID <> Guid.Empty Then
                ' store manufactuer id in the workiten
                Me.WorkItem.RootWorkItem.State("ManufacturerID") = manufacturerID
            End If
            Dim e As New EventArgs(Of String)
            e.Data = "nodeDetails"
            RaiseEvent SelectTreeNodeByName(Me, e)
        End Sub

        Public Sub CheckDigitToolPopup(ByVal currentUPC As cDetailProduct)
            Dim e As New EventArgs(Of cDetailProduct)
            e.Data = currentUPC
            RaiseEvent LoadCheckDigitToolPopup(Me, e)
        End Sub

        ''' <summary>
        ''' Creates and registers the entity translators that convert between the client dataset and
        ''' the service dataset. They receive either the session ID or the GetStfpID value plus the
        ''' prefetched user name map. Twelve are always registered. The list is returned so
        ''' RemoveTranslators can unregister exactly these.
        ''' </summary>
        Private Function RegisterTranslators() As List(Of IEntityTranslator)
            ' Need to register all of the translators needed by the servers to funtion - could have done it 
            'using config file in the service but wanted all translation code in the client.

            'get the current user's permission unit ids to pass to the entity translators
            ' get the security service
            Dim securityService As ILoginService = Me.WorkItem.Services.Get(Of ILoginService)(True)

            Dim stfpId As Guid = securityService.GetStfpID
            Dim sessionId As Guid = securityService.GetSessionID

            ' get the user login names from the security service. The names have been prefetched for the
            ' package.
            Dim userNames As Dictionary(Of Guid, String) = securityService.GetUserNames()

            ' register the translation service
            Dim iTrans As List(Of IEntityTranslator) = New List(Of IEntityTranslator)
            Dim transService As IEntityTranslatorService = Me.WorkItem.Services.Get(Of IEntityTranslatorService)(True)
            Dim translator As IEntityTranslator


            translator = New FoodDatasetTranslator(sessionId)
            iTrans.Add(translator)
            transService.RegisterEntityTranslator(translator)

            translator = New FoodCategoryTranslator(stfpId, userNames)
            iTrans.Add(translator)

            transService.RegisterEntityTranslator(translator)

            translator = New ManufacturerTranslator(stfpId, userNames)
            iTrans.Add(translator)
            transService.RegisterEntityTranslator(translator)

            translator = New ContainerPeerGroupTranslator(stfpId, userNames)
            iTrans.Add(translator)
            transService.RegisterEntityTranslator(translator)

            translator = New DetailProductPeerGroupTranslator(stfpId, userNames)
            iTrans.Add(translator)
            transService.RegisterEntityTranslator(translator)

            translator = New DetailProductAPLTypeTranslator(stfpId, userNames)
            iTrans.Add(translator)
            transService.RegisterEntityTranslator(translator)

            translator = New DetailProductTranslator(stfpId, userNames)
            iTrans.Add(translator)
            transService.RegisterEntityTranslator(translator)

            translator = New ProdContainerTranslator(stfpId, userNames)
            iTrans.Add(translator)
            transService.RegisterEntityTranslator(translator)

            translator = New ProductTranslator(stfpId, userNames)
            iTrans.Add(translator)
            transService.RegisterEntityTranslator(translator)


            translator = New PeerGroupTranslator(stfpId, userNames)
            iTrans.Add(translator)
            transService.RegisterEntityTranslator(translator)

            translator = New UPCDetailHostFileRecordTranslator()
            iTrans.Add(translator)
            transService.RegisterEntityTranslator(translator)

            translator = New UPCPricingHostFileRecordTranslator()
            iTrans.Add(translator)
            transService.RegisterEntityTranslator(translator)


            ' need to translate the following only for EBT
            If StateFoodDeliveryType = "EBT" Then
                ' The two file trace translators are added only on EBT, which makes fourteen in
                ' that case.
                translator = New FileTraceDatasetTranslator(sessionId)
                iTrans.Add(translator)
                transService.RegisterEntityTranslator(translator)

                translator = New FileTraceTranslator(stfpId, userNames)
                iTrans.Add(translator)

                transService.RegisterEntityTranslator(translator)
            End If

            Return iTrans
        End Function

        ''' <summary>
        ''' Unregisters the translators that RegisterTranslators returned. Callers do this in
        ''' Finally so that a failed translation does not leave them registered.
        ''' </summary>
        Private Sub RemoveTranslators(ByVal translators As List(Of IEntityTranslator))
            Dim transService As IEntityTranslatorService = Me.WorkItem.Services.Get(Of IEntityTranslatorService)(True)
            For Each translator As IEntityTranslator In translators
                transService.RemoveEntityTranslator(translator)
                translator = Nothing
            Next
        End Sub

        ''' <summary>
        ''' Reuses the dataset already in work item state when another view put it there. Otherwise
        ''' it fetches the dataset from the service, translates it with temporary translators and
        ''' stores it for the other views.
        ''' </summary>
        Private Sub GetStateVariables()
            Dim retVal As Object = MyBase.WorkItem.State("FoodDatasetEntity") 'Obtain reference to state added.

            If retVal Is Nothing Then
                Me.DisplayStatus("Loading Food ....")

                Dim ds As FoodDatasetEntity = _foodManagementService.GetFoods()

                ' translate the food operations to entities
                ' need to let the proxy objects for units if trace object was not retrieved from server

                Dim translators As List(Of IEntityTranslator) = RegisterTranslators()
                Try
                _foodDatasetEntity = _translator.Translate(Of cFoodDatasetEntity)(ds)

                ds.Dispose()
                ds = Nothing
                Finally
                'UnWind any registered translators
                Me.RemoveTranslators(translators)
                End Try
                ' finished with the service so make sure it's not needlessly held in memory
                Me.WorkItem.State("FoodDatasetEntity") = _foodDatasetEntity

                Me.DisplayStatus("Ready")
            Else
                _foodDatasetEntity = DirectCast(retVal, cFoodDatasetEntity)
            End If

            ' NavigatorPositions is a four-item list in the order category, subcategory,
            ' container, detail. It sets both the start positions used by the first BindData and
            ' the current positions.
            Dim retVal1 As Object = MyBase.WorkItem.State("NavigatorPositions") 'Obtain reference to state added.
            If retVal1 IsNot Nothing Then
                Dim pos As List(Of Integer) = DirectCast(retVal1, List(Of Integer))
                _recStartPosCategory = pos(0)
                _recStartPosSubcategory = pos(1)
                _recStartPosContainer = pos(2)
                _recStartPosProdDtl = pos(3)

                _recPosCategory = pos(0)
                _recPosSubcategory = pos(1)
                _recPosContainer = pos(2)
                _recPosProdDtl = pos(3)
            End If

            ' Only the exact string "Yes" turns the flag on, and the stored value must be a String
            ' for the cast to succeed.
            Dim retValInc As Object = MyBase.WorkItem.State("IncludeAllUPCDetails") 'Obtain reference to state added.
            If retValInc IsNot Nothing Then
                If DirectCast(retValInc, String) = "Yes" Then
                    _includeAllDetails = True
                End If
            End If

            Dim retValSort As Object = MyBase.WorkItem.State("UPCDetailSort") 'Obtain reference to state added.
            If retValSort IsNot Nothing Then
                _sortByDesc = DirectCast(retValSort, Boolean)
            End If

            Dim retValIcl As Object = MyBase.WorkItem.State("UPCDetailIncludes") 'Obtain reference to state added.
            If retValIcl IsNot Nothing Then
                _displayActive = DirectCast(retValIcl, Byte)
            End If
        End Sub

        ''' <summary>
        ''' Counterpart of GetStateVariables: positions go back in the same four-item order, and
        ''' IncludeAllUPCDetails is removed so it does not carry over to the next load.
        ''' </summary>
        Private Sub WriteStateVariables()
            Dim pos As New List(Of Integer)

            pos.Add(_recPosCategory)
            pos.Add(_recPosSubcategory)
            pos.Add(_recPosContainer)
            pos.Add(_recPosProdDtl)

            MyBase.WorkItem.State("NavigatorPositions") = pos
            MyBase.WorkItem.State.Remove("IncludeAllUPCDetails")

            MyBase.WorkItem.State("UPCDetailSort") = _sortByDesc
            MyBase.WorkItem.State("UPCDetailIncludes") = _displayActive

        End Sub

        ''' <summary>
        ''' Returns the unit permission object that the security service holds for the given view
        ''' name.
        ''' </summary>
        Friend Function SetSecurity(ByVal viewName As String) As IUnitAccess
            ' get the security service
            Dim securityService As ISecurityService = Me.WorkItem.Services.Get(Of ISecurityService)(True)

            ' get unit control id from workitem
            Dim unitControl As IUnitAccess = securityService.GetUnitPermission(viewName)

            Return unitControl

        End Function

        ''' <summary>
        ''' Turns IDs into zero-based indexes by walking down the hierarchy. The detail index comes
        ''' from the list chosen by DisplayActive, the same list the view navigates. A level whose
        ''' ID is not found leaves its index, and those below it, unchanged. Example: with
        ''' DisplayActive 1, a detail that is third in the active list gets index 2 even if it is
        ''' fifth overall.
        ''' </summary>
        Private Sub UpdateNavigatorPositions(ByVal ctgID As Guid, _
                ByVal subctgID As Guid, ByVal cntnrID As Guid, ByVal dtlID As Guid)

            For fc As Integer = 0 To _foodDatasetEntity.cFoodCategoryList.Count - 1
                If _foodDatasetEntity.cFoodCategoryList(fc).ID = ctgID Then
                    _recPosCategory = fc
                    Dim category As cFoodCategory = _foodDatasetEntity.cFoodCategoryList(fc)
                    For Prod As Integer = 0 To category.cProductList.Count - 1
                        If category.cProductList(Prod).ID = subctgID Then
                            _recPosSubcategory = Prod
                            Dim Prd As cProduct = category.cProductList(Prod)
                            For cntnr As Integer = 0 To Prd.cProdContainerList.Count - 1
                                If Prd.cProdContainerList(cntnr).ID = cntnrID Then
                                    _recPosContainer = cntnr
                                    Dim cntner As cProdContainer = Prd.cProdContainerList(cntnr)
                                    Dim detailProductList As ClientList(Of cDetailProduct)
                                    Select Case DisplayActive
                                        Case 0 ' All
                                            detailProductList = cntner.cDetailProductList
                                        Case 1 ' Active
                                            detailProductList = cntner.cDetailActiveProductList
                                        Case 2 ' Inactive
                                            detailProductList = cntner.cDetailInactiveProductList
                                        Case Else
                                            detailProductList = cntner.cDetailProductList
                                    End Select
                                    For prdtl As Integer = 0 To detailProductList.Count - 1
                                        If detailProductList(prdtl).ID = dtlID Then
                                            _recPosProdDtl = prdtl
                                            Exit For
                                        End If
                                    Next
                                    Exit For
                                End If
                            Next
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next
        End Sub

        ''' <summary>
        ''' Fires the global StatusUpdate topic, then pumps the message loop with DoEvents so the
        ''' status text is painted before the long-running work that follows.
        ''' </summary>
        Private Sub DisplayStatus(ByVal statusMessage As String)
            ' send out an event to update the status 
            MyBase.WorkItem.RootWorkItem.EventTopics("StatusUpdate").Fire(Me, New EventArgs(Of String)(statusMessage), Nothing, PublicationScope.Global)
            Application.DoEvents()

        End Sub

        ''' <summary>
        ''' Formats message 9045 with the display value and returns True only when the user answers
        ''' Yes.
        ''' </summary>
        Public Function ConfirmDeletion(ByVal displayValue As String) As Boolean
            'trying SEB 4.1 logic
            Dim _errorService1 As IErrorMessageService = Me.WorkItem.Services.Get(Of IErrorMessageService)()
            Dim eMsg = _errorService1.GetErrorMessage(9045)
            eMsg.PublicErrorDc = String.Format(eMsg.PublicErrorDc, displayValue)

            Dim dr As DialogResult = MessageBox.Show(eMsg.PublicErrorDc, "Delete Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            ConfirmDeletion = dr.Equals(Windows.Forms.DialogResult.Yes)

        End Function

        ''' <summary>
        ''' Empties the blocking message buffer and publishes an empty list so the message display
        ''' clears as well.
        ''' </summary>
        Friend Sub ClearErrorMessages()
            If _strErrorMsg IsNot Nothing Then
                Dim ecClientlist As New ClientList(Of cErrorMessage)
                ecClientlist.Clear()
                _strErrorMsg.Length = 0
                RaiseEvent SendMessages(Me, New EventArgs(Of ClientList(Of cErrorMessage))(ecClientlist))
            End If
        End Sub

        ''' <summary>
        ''' Returns True only when the user answers Yes to message 30025.
        ''' </summary>
        Friend Function ConfirmUPCFormatChange() As Boolean
            Dim _errorService1 As IErrorMessageService = Me.WorkItem.Services.Get(Of IErrorMessageService)()
            Dim eMsg = _errorService1.GetErrorMessage(30025)
            ConfirmUPCFormatChange = MessageBox.Show(eMsg.PublicErrorDc, "UPC Format Confirmation", _
                MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1).Equals(Windows.Forms.DialogResult.Yes)
        End Function

#End Region

    End Class
End Namespace
