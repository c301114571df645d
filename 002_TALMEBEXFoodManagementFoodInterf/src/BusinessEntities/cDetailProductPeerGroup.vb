' Holds one peer-group pricing row for a detail product and checks it before saving. Constructors
' either leave every field at its type default (isNew False, or the parameterless form used when a
' loader fills the properties) or give the row a new ID, today's local effective date, UTC insert
' and modify stamps and the supplied factor, price and standard deviation, then clear the base
' class's OriginalValues. The Formatted properties convert between text and the stored numbers and
' record non-numeric entries in flags that Validate later reports. Validate reads the pricing
' state type from the system parameter service and compares the factor against it, using the
' peer-group number, the WIC 50% number and the container-derived CVV price, which the caller must
' set first. CloneMe copies only the stored columns.
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports Microsoft.Practices.EnterpriseLibrary.Validation.Validators
Imports TALMEBEX.SystemParameterController.Interface.Services
Imports TALMEBEX.SystemParameterController.Services
Imports TALMEBEX.Infrastructure.Interface.WICExtensions
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports System.Math

Namespace BusinessEntities

    ''' <summary>
    ''' Detail Product Peer Group object
    ''' </summary>
    ''' <remarks></remarks>
    <HasSelfValidation()> _
    <Serializable()> _
    Public Class cDetailProductPeerGroup
        Inherits TALMEBEX.Infrastructure.Interface.BusinessEntities.cWICBusinessObject

        ''' <summary>
        ''' Default Constructor. Sets default values
        ''' </summary>
        ''' <param name="isNew"></param>
        ''' <param name="PeerGroupID"></param>
        ''' <param name="DtlProductID"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal isNew As Boolean, ByVal PeerGroupID As System.Guid, ByVal DtlProductID As System.Guid)
            ' When isNew is False nothing is assigned, so every field keeps its type default
            ' (empty Guids, zero amounts, Date.MinValue), which Validate then reports as a missing
            ' effective date and PG#.
            If isNew Then
                _ID = System.Guid.NewGuid
                _DP_ID = DtlProductID
                _PG_ID = PeerGroupID
                ' EffectiveDt is a DateTimeOffset, so assigning the local-kind date converts it
                ' with the machine's local offset, while the insert and modify stamps below use
                ' UTC.
                _EffectiveDtDate = System.DateTime.Today.Date
                _EffectiveDt = _EffectiveDtDate
                _Factor = 0
                _PriceAmt = 0
                _StandardDeviation = 0
                'need a zero for not sub cat level received in food delivery
                'local health  will have to change  for sub cat level infant formula
                _SubCatLevelIn = 0
                _InsertDt = System.DateTime.UtcNow
                ' Assigning Nothing to a Guid leaves Guid.Empty; the staff IDs are not filled
                ' here.
                _InsertStfpID = Nothing
                _ModifyDt = System.DateTime.UtcNow
                _ModifyStfpID = Nothing
                ' Called only after every field is assigned; new field assignments belong above
                ' this call.
                OriginalValues.Clear()
            End If

        End Sub


        ''' <summary>
        ''' APSM Pricing Constructor for Detail Product revieww page
        ''' </summary>
        ''' <param name="isNew"></param>
        ''' <param name="PeerGroupID"></param>
        ''' <param name="DtlProductID"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal isNew As Boolean, ByVal PeerGroupID As System.Guid, ByVal DtlProductID As System.Guid, ByVal pgNumber As Byte, ByVal factor As Decimal, ByVal stdDev As Decimal, ByVal pgPrice As Decimal)
            ' A caller passing a plain Decimal for stdDev binds here, so the row starts with a
            ' standard deviation; a caller whose stdDev is a Decimal? variable binds to the next
            ' overload.
            If isNew Then
                _ID = System.Guid.NewGuid
                _DP_ID = DtlProductID
                _PG_ID = PeerGroupID
                ' Set through the overridable property rather than the field, so an override in a
                ' derived class runs during construction.
                Me.PeerGroupNumber = pgNumber
                _EffectiveDtDate = Today.Date
                _EffectiveDt = System.DateTime.Today.Date
                _Factor = factor
                _PriceAmt = pgPrice
                _StandardDeviation = stdDev
                _SubCatLevelIn = 0
                _InsertDt = System.DateTime.UtcNow
                _InsertStfpID = Nothing
                _ModifyDt = System.DateTime.UtcNow
                _ModifyStfpID = Nothing
                OriginalValues.Clear()
            End If
        End Sub

        'This constructor is used in the price table load. If a PG product doesn't have a new price for the given PGR quarter, set standard deviation nothing and set flag sentIn = false
        'The user must click on "there is no new price" button to set standard deviation = 0
        Public Sub New(ByVal isNew As Boolean, ByVal PeerGroupID As System.Guid, ByVal DtlProductID As System.Guid, ByVal pgNumber As Byte, ByVal factor As Decimal, ByVal stdDev As Decimal?, ByVal pgPrice As Decimal)
            ' A Nothing stdDev makes FormattedStandardDeviation show a blank, and Validate reports
            ' Std Dev for SD factoring until a value such as 0 is entered.
            If isNew Then
                _ID = System.Guid.NewGuid
                _DP_ID = DtlProductID
                _PG_ID = PeerGroupID
                Me.PeerGroupNumber = pgNumber
                _EffectiveDtDate = Today.Date
                _EffectiveDt = System.DateTime.Today.Date
                _Factor = factor
                _PriceAmt = pgPrice
                _StandardDeviation = stdDev
                _SubCatLevelIn = 0
                _InsertDt = System.DateTime.UtcNow
                _InsertStfpID = Nothing
                _ModifyDt = System.DateTime.UtcNow
                _ModifyStfpID = Nothing
                OriginalValues.Clear()
            End If
        End Sub

        ''' <summary>
        ''' IF Sub Category, then PG is selected via the UI
        ''' Local Health constructor to build PeerGroup collection
        ''' </summary>
        ''' <param name="PeerGroupID"></param>
        ''' <param name="DtlProductID"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal PeerGroupID As System.Guid, ByVal DtlProductID As System.Guid, ByVal DefaultFactor As Decimal, ByVal pgPrice As Decimal)
            ' Unlike the other constructors there is no isNew switch: each call creates a new row
            ' with a new ID and a zero standard deviation, leaving PeerGroupNumber at 0 unless the
            ' caller sets it.
            _ID = System.Guid.NewGuid
            _DP_ID = DtlProductID
            _PG_ID = PeerGroupID
            _EffectiveDtDate = Today.Date
            ' Now.Date gives the same local day as Today, so EffectiveDt and EffectiveDtDate hold
            ' the same date.
            _EffectiveDt = System.DateTime.Now.Date
            _Factor = DefaultFactor
            _PriceAmt = pgPrice
            _StandardDeviation = 0
            'This is set to zero when PG determined by product (both). If only 1 PG, then set in editor to 1
            _SubCatLevelIn = 0
            _InsertDt = System.DateTime.UtcNow
            _InsertStfpID = Nothing
            _ModifyDt = System.DateTime.UtcNow
            _ModifyStfpID = Nothing
            OriginalValues.Clear()
        End Sub

        ''' <summary>
        ''' Returns the food pricing state type from the system parameters
        ''' </summary>
        Private Function FoodPricingStateType() As String
            ' A new service instance is created and queried on each call; Validate calls this once
            ' per run, in its factor checks.
            Dim strFoodPricingStateType As String
            Dim SysParamService As ISystemParameterService = New SystemParameterService()

            ' Validate compares the returned CharacterValue with PCT; any other value takes the
            ' zero-factor branch.
            strFoodPricingStateType = SysParamService.GetSystemParameter("Vendor.PricingStateType").CharacterValue

            Return strFoodPricingStateType
        End Function


        ''' <summary>
        ''' Validate compares this with SD to decide whether a standard deviation is required;
        ''' CloneMe does not copy it.
        ''' </summary>
        Private _FactoringType As String

        ''' <summary>
        ''' SD or PCT
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Property FactoringType() As String
            Get
                Return _FactoringType
            End Get
            Set(ByVal value As String)
                _FactoringType = value
            End Set
        End Property

        ''' <summary>
        ''' Validate compares this with _WIC50PctPGNum to choose which factor rule applies.
        ''' </summary>
        Private _PeerGroupNumber As Byte
        'Return the actual PeerGroupNumber even if it is 0 for WIC's 50% 

        Public Overridable Property PeerGroupNumber() As Byte
            Get
                Return _PeerGroupNumber
            End Get
            Set(ByVal value As Byte)
                _PeerGroupNumber = value
            End Set
        End Property
        'Return the actual PeerGroupNumber

        Public ReadOnly Property DisplayPeerGroupNumber() As String
            Get
                ' Both numbers default to 0, so until WIC50PctPGNum is set, peer group 0 displays
                ' WIC50PctName. Example: WIC50PctPGNum 0 and PeerGroupNumber 0 give the name;
                ' PeerGroupNumber 3 gives "3".
                If _PeerGroupNumber = _WIC50PctPGNum Then
                    Return _WIC50PctName
                Else
                    Return _PeerGroupNumber.ToString()
                End If
            End Get
        End Property

        ''' <summary>
        ''' MostRecent and HasPreviousPGP are flags set by callers; nothing in this class reads them
        ''' and CloneMe does not copy them.
        ''' </summary>
        Private _MostRecent As Boolean = False
        Public Overridable Property MostRecent() As Boolean
            Get
                Return _MostRecent
            End Get
            Set(ByVal value As Boolean)
                _MostRecent = value
            End Set
        End Property

        Private _hasPreviousPGP As Boolean = False
        Public Overridable Property HasPreviousPGP() As Boolean
            Get
                Return _hasPreviousPGP
            End Get
            Set(ByVal value As Boolean)
                _hasPreviousPGP = value
            End Set
        End Property

        ''' <summary>
        ''' A row whose PeerGroupNumber equals this value must have a factor of exactly 1 under PCT
        ''' pricing, or 0 otherwise, whatever its CVV price.
        ''' </summary>
        Private _WIC50PctPGNum As Byte

        ''' <summary>
        ''' PG Number for WIC's own 50%
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Property WIC50PctPGNum() As Byte
            Get
                Return _WIC50PctPGNum
            End Get
            Set(ByVal value As Byte)
                _WIC50PctPGNum = value
            End Set
        End Property

        ''' <summary>
        ''' Shown in place of the number by DisplayPeerGroupNumber and passed as the first message
        ''' argument of the WIC 50% factor error.
        ''' </summary>
        Private _WIC50PctName As String


        Public Overridable Property WIC50PctName() As String
            Get
                Return _WIC50PctName
            End Get
            Set(ByVal value As String)
                _WIC50PctName = value
            End Set
        End Property

        ''' <summary>
        ''' Set by a non-numeric FormattedPriceAmt entry; Validate then reports Price, and the
        ''' getter shows a blank instead of 0.
        ''' </summary>
        Private _emptyStringPrice As Boolean = False
        Public Overridable Property FormattedPriceAmt() As String
            Get

                Dim price As String = String.Empty
                ' The text is blank only when the amount is 0 and the last entry was non-numeric.
                ' Example: setting "abc" stores 0 and reads back "", setting "0" reads back
                ' "0.00000", and setting PriceAmt to 2.5 afterwards reads back "2.50000" because
                ' the amount is no longer 0.
                If _PriceAmt <> 0 Or _emptyStringPrice <> True Then
                    price = _PriceAmt.ToString("###0.00000")
                End If
                Return price
            End Get
            Set(ByVal value As String)
                ' IsNumeric picks the branch: numeric text is converted to Decimal and clears the
                ' flag, while blank or non-numeric text sets the flag and stores 0, the value
                ' Nothing gives a Decimal.
                If IsNumeric(value) Then
                    _emptyStringPrice = False
                    _PriceAmt = value
                Else
                    _emptyStringPrice = True
                    _PriceAmt = Nothing
                End If

            End Set
        End Property

        Public Overridable Property FormattedStandardDeviation() As String
            Get

                Dim stdDev As String = String.Empty
                ' A missing standard deviation reads back as an empty string; 0.1234 reads back as
                ' "0.123".
                If _StandardDeviation.HasValue Then
                    stdDev = _StandardDeviation.Value.ToString("#0.000")
                End If
                Return stdDev
            End Get
            Set(ByVal value As String)
                ' Nothing or an empty string clears the value so Validate can report it; any other
                ' text is converted to Decimal and so must be numeric.
                If value Is Nothing Or String.IsNullOrEmpty(value) Then
                    _StandardDeviation = Nothing
                Else
                    _StandardDeviation = value
                End If

            End Set
        End Property

        ''' <summary>
        ''' Same pattern as _emptyStringPrice, for the factor: set by a non-numeric FormattedFactor
        ''' entry and reported by Validate as Factor.
        ''' </summary>
        Private _emptyStringFactor As Boolean = False
        Public Overridable Property FormattedFactor() As String
            Get

                Dim factor As String = String.Empty
                ' Example: entry "x" stores 0 and reads back "", while entry "1.5" reads back
                ' "1.500".
                If _Factor <> 0 Or _emptyStringFactor <> True Then
                    factor = _Factor.ToString("#0.000")
                End If
                Return factor
            End Get
            Set(ByVal value As String)
                If IsNumeric(value) Then
                    _emptyStringFactor = False
                    _Factor = value
                Else
                    _emptyStringFactor = True
                    _Factor = Nothing
                End If
            End Set
        End Property

        ''' <summary>
        ''' Price plus standard deviation times factor. Example: price 2.5, standard deviation 0.1
        ''' and factor 2 give "2.70000"; with no standard deviation the result is "0.00000".
        ''' </summary>
        Public Overridable ReadOnly Property StdDevMaxPrice() As String
            Get
                'This value is displayed in Peer Group tab
                Dim maxPrice As Decimal = 0
                If _StandardDeviation.HasValue Then
                    maxPrice = _PriceAmt + (_StandardDeviation * _Factor)
                End If
                Return maxPrice.ToString("###0.00000")
            End Get

        End Property

        ''' <summary>
        ''' Price times factor, so a factor of 1 returns the price itself. Example: 2.5 times 1.2
        ''' gives "3.00000".
        ''' </summary>
        Public Overridable ReadOnly Property PctMaxPrice() As String
            Get
                'This value is displayed in Peer Group tab
                Dim maxPrice As Decimal = 0
                maxPrice = _PriceAmt * _Factor
                Return maxPrice.ToString("###0.00000")
            End Get

        End Property

        ''' <summary>
        ''' Set by the caller before Validate; when above 0 it turns on the CVV price match and the
        ''' CVV factor rule for ordinary peer groups. CloneMe does not copy it.
        ''' </summary>
        Dim _containerDerivedPriceForCVV As Decimal
        Public Overridable Property ContainerDerivedPriceForCVV As Decimal
            Get
                Return _containerDerivedPriceForCVV
            End Get
            Set(value As Decimal)
                _containerDerivedPriceForCVV = value
            End Set
        End Property

        ''' <summary>
        ''' Run by the Enterprise Library validation through the SelfValidation attribute. Each
        ''' failed rule adds one WICValidationResult whose list holds the failing label or values,
        ''' and the checks run in sequence, so one row can report several failures.
        ''' </summary>
        <SelfValidation()> _
        Public Sub Validate(ByVal results As ValidationResults)
            'Added after watching a Demo of Soitanut Milk in Production.
            'got Soya Milk's PG information from WIC0 data - effective Date is Nothing instead of min value

            If _EffectiveDtDate.Equals(Date.MinValue) OrElse _EffectiveDtDate.Equals(Date.MinValue) Then
                Dim failedProperty As List(Of String) = New List(Of String)
                failedProperty.Add("Effective Date")
                results.AddResult(New WICValidationResult(failedProperty, "9001", Me, "Effective Date", Nothing, Nothing))
            End If


            ' A row with no peer group (Guid.Empty) fails with PG#.
            If _PG_ID = Guid.Empty Then
                Dim failedProperty As List(Of String) = New List(Of String)
                failedProperty.Add("PG#")
                results.AddResult(New WICValidationResult(failedProperty, "9001", Me, "PG#", Nothing, Nothing))
            End If
            If _emptyStringFactor Then
                Dim failedProperty As List(Of String) = New List(Of String)
                failedProperty.Add("Factor")
                results.AddResult(New WICValidationResult(failedProperty, "9001", Me, "Factor", Nothing, Nothing))
            End If

            If _containerDerivedPriceForCVV > 0 Then
                ' Both prices are rounded to 4 places before comparing, so differences only in the
                ' fifth decimal pass. Example: price 1.23456 and CVV price 1.2346 both round to
                ' 1.2346 and pass; price 1.2340 against 1.2346 fails, with the rounded CVV price
                ' as the message argument.
                Dim roundFoodItemPriceChk As Decimal = Round(_PriceAmt, 4)
                Dim roundContainerDerivedPriceForCVV As Decimal = Round(_containerDerivedPriceForCVV, 4)
                If roundFoodItemPriceChk <> roundContainerDerivedPriceForCVV Then
                    Dim failedProperty As List(Of String) = New List(Of String)
                    failedProperty.Add(roundContainerDerivedPriceForCVV.ToString())
                    results.AddResult(New WICValidationResult(failedProperty, "30016", Me, "Price For Peer Group", Nothing, Nothing))
                End If
            End If

            'STD DEV with Empty stand deviation
            If _FactoringType.IsEqual("SD") Then
                ' Checked only for SD factoring: a Nothing standard deviation, such as one left by
                ' the price table load constructor, fails with Std Dev, while 0 passes.
                If Not _StandardDeviation.HasValue Then
                    Dim failedProperty As List(Of String) = New List(Of String)
                    failedProperty.Add("Std Dev")
                    results.AddResult(New WICValidationResult(failedProperty, "9001", Me, "Std Dev", Nothing, Nothing))
                End If
            End If

            If _emptyStringPrice Then
                Dim failedProperty As List(Of String) = New List(Of String)
                failedProperty.Add("Price")
                results.AddResult(New WICValidationResult(failedProperty, "9001", Me, "Price", Nothing, Nothing))
            End If

            'For  Water/Other Liquid (PG# 0) Factor must be 1 when state UT is PCT otherwise it must be 0 when state is UT is SD
            If _PeerGroupNumber = _WIC50PctPGNum Then
                ' WIC 50% row: PCT pricing requires a factor of exactly 1 and any other state type
                ' requires 0. Example: PCT with factor 1.2 fails with WIC50PctName and "1" as
                ' arguments.
                If FoodPricingStateType() = "PCT" Then
                    If _Factor <> 1 Then
                        Dim failedProperty As List(Of String) = New List(Of String)
                        failedProperty.Add(WIC50PctName)
                        failedProperty.Add("1")
                        results.AddResult(New WICValidationResult(failedProperty, "30010", Me, "Factor", Nothing, Nothing))
                        Exit Sub
                    End If
                Else
                    If _Factor <> 0 Then
                        Dim failedProperty As List(Of String) = New List(Of String)
                        failedProperty.Add(WIC50PctName)
                        failedProperty.Add("0")
                        results.AddResult(New WICValidationResult(failedProperty, "30010", Me, "Factor", Nothing, Nothing))
                        Exit Sub
                    End If
                End If
            Else
                'For any Peer Group Factor must be 1 when state UT is PCT otherwise it must be 0 when state is UT is SD
                If FoodPricingStateType() = "PCT" Then
                    ' Ordinary peer groups get the same 1-or-0 rule only when a CVV-derived price
                    ' was supplied; with _containerDerivedPriceForCVV at 0, any factor passes
                    ' here.
                    If _Factor <> 1 AndAlso _containerDerivedPriceForCVV > 0 Then
                        Dim failedProperty As List(Of String) = New List(Of String)
                        failedProperty.Add("Cash Value Voucher in any")
                        failedProperty.Add("1")
                        results.AddResult(New WICValidationResult(failedProperty, "30010", Me, "Factor", Nothing, Nothing))
                        Exit Sub
                    End If
                Else
                    If _Factor <> 0 AndAlso _containerDerivedPriceForCVV > 0 Then
                        Dim failedProperty As List(Of String) = New List(Of String)
                        failedProperty.Add("Cash Value Voucher in any")
                        failedProperty.Add("0")
                        results.AddResult(New WICValidationResult(failedProperty, "30010", Me, "Factor", Nothing, Nothing))
                    End If
                End If

            End If

        End Sub

        ''' <summary>
        ''' Base constructor uses to load existing cDetailProductPeerGroup from db
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()

        End Sub


        Private _ID As System.Guid

        Public Overridable Property ID() As System.Guid
            Get
                Return _ID
            End Get
            Set(ByVal value As System.Guid)
                _ID = value
            End Set
        End Property


        Private _DP_ID As System.Guid

        Public Overridable Property DP_ID() As System.Guid
            Get
                Return _DP_ID
            End Get
            Set(ByVal value As System.Guid)
                _DP_ID = value
            End Set
        End Property


        Private _PG_ID As System.Guid

        Public Overridable Property PG_ID() As System.Guid
            Get
                Return _PG_ID
            End Get
            Set(ByVal value As System.Guid)
                _PG_ID = value
            End Set
        End Property


        ''' <summary>
        ''' Constructors store False here; Nothing remains possible when a loader assigns it.
        ''' </summary>
        Private _SubCatLevelIn As System.Nullable(Of Boolean)

        Public Overridable Property SubCatLevelIn() As System.Nullable(Of Boolean)
            Get
                Return _SubCatLevelIn
            End Get
            Set(ByVal value As System.Nullable(Of Boolean))
                _SubCatLevelIn = value
            End Set
        End Property


        Private _PriceAmt As System.Decimal

        Public Overridable Property PriceAmt() As System.Decimal
            Get
                Return _PriceAmt
            End Get
            Set(ByVal value As System.Decimal)
                _PriceAmt = value
            End Set
        End Property


        ''' <summary>
        ''' Nothing means no standard deviation was entered, which is distinct from 0; it drives
        ''' FormattedStandardDeviation, StdDevMaxPrice and the SD check in Validate.
        ''' </summary>
        Private _StandardDeviation As System.Nullable(Of System.Decimal)

        Public Overridable Property StandardDeviation() As System.Nullable(Of System.Decimal)
            Get
                Return _StandardDeviation
            End Get
            Set(ByVal value As System.Nullable(Of System.Decimal))
                _StandardDeviation = value
            End Set
        End Property


        Private _Factor As System.Decimal

        Public Overridable Property Factor() As System.Decimal
            Get
                Return _Factor
            End Get
            Set(ByVal value As System.Decimal)
                _Factor = value
            End Set
        End Property


        Private _InsertDt As System.DateTime

        Public Overridable Property InsertDt() As System.DateTime
            Get
                Return _InsertDt
            End Get
            Set(ByVal value As System.DateTime)
                _InsertDt = value
            End Set
        End Property


        Private _InsertStfpID As System.Guid

        Public Overridable Property InsertStfpID() As System.Guid
            Get
                Return _InsertStfpID
            End Get
            Set(ByVal value As System.Guid)
                _InsertStfpID = value
            End Set
        End Property


        Private _ModifyDt As System.DateTime

        Public Overridable Property ModifyDt() As System.DateTime
            Get
                Return _ModifyDt
            End Get
            Set(ByVal value As System.DateTime)
                _ModifyDt = value
            End Set
        End Property


        Private _ModifyStfpID As System.Guid

        Public Overridable Property ModifyStfpID() As System.Guid
            Get
                Return _ModifyStfpID
            End Get
            Set(ByVal value As System.Guid)
                _ModifyStfpID = value
            End Set
        End Property

        ''' <summary>
        ''' EffectiveDt, EffectiveDtAsSaved and EffectiveDtDate are separate fields: constructors
        ''' set EffectiveDt and EffectiveDtDate to the same day, nothing here keeps them in step
        ''' afterwards, and Validate checks only EffectiveDtDate.
        ''' </summary>
        Private _EffectiveDt As DateTimeOffset

        Public Overridable Property EffectiveDt() As DateTimeOffset
            Get
                Return _EffectiveDt
            End Get
            Set(ByVal value As DateTimeOffset)
                _EffectiveDt = value
            End Set
        End Property

        Private _EffectiveDtAsSaved As DateTimeOffset

        Public Overridable Property EffectiveDtAsSaved() As DateTimeOffset
            Get
                Return _EffectiveDtAsSaved
            End Get
            Set(ByVal value As DateTimeOffset)
                _EffectiveDtAsSaved = value
            End Set
        End Property

        Private _EffectiveDtDate As DateTime
        Public Overridable Property EffectiveDtDate As DateTime
            Get
                Return _EffectiveDtDate
            End Get
            Set(value As DateTime)
                _EffectiveDtDate = value
            End Set
        End Property


        Private _SentIn As System.Boolean

        Public Overridable Property SentIn() As System.Boolean
            Get
                Return _SentIn
            End Get
            Set(ByVal value As System.Boolean)
                _SentIn = value
            End Set
        End Property

        ''' <summary>
        ''' The three sent-time fields are nullable, default to Nothing and are set independently of
        ''' SentIn.
        ''' </summary>
        Private _SentDtTm As Nullable(Of DateTimeOffset)

        Public Overridable Property SentDtTm() As Nullable(Of DateTimeOffset)
            Get
                Return _SentDtTm
            End Get
            Set(ByVal value As Nullable(Of DateTimeOffset))
                _SentDtTm = value
            End Set
        End Property

        Private _SentDtTmAsSaved As Nullable(Of DateTimeOffset)

        Public Overridable Property SentDtTmAsSaved() As Nullable(Of DateTimeOffset)
            Get
                Return _SentDtTmAsSaved
            End Get
            Set(ByVal value As Nullable(Of DateTimeOffset))
                _SentDtTmAsSaved = value
            End Set
        End Property

        Private _SentDtTmDate As Nullable(Of DateTime)
        Public Overridable Property SentDtTmDate() As Nullable(Of DateTime)
            Get
                Return _SentDtTmDate
            End Get
            Set(ByVal value As Nullable(Of DateTime))
                _SentDtTmDate = value
            End Set
        End Property

        ''' <summary>
        ''' Check if object should be saved
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Function CheckIfSaveNeeded() As Boolean
            ' True for rows the base class marks as new or changed; RemoveUnchanged always returns
            ' the opposite value.
            Return isNew OrElse isChanged

        End Function

        ''' <summary>
        '''This function remove unchanged object
        ''' </summary>
        ''' <remarks></remarks>
        Public Overridable Function RemoveUnchanged() As Boolean
            Return Not (isNew OrElse isChanged)
        End Function

        ''' <summary>
        ''' Uses the parameterless constructor, so the copy keeps the same ID and timestamps instead
        ''' of generating new ones. Only the stored columns are copied, so display settings, the CVV
        ''' price and the blank-entry flags stay at their defaults.
        ''' </summary>
        Public Overridable Function CloneMe() As cDetailProductPeerGroup
            Dim newcDetailProductPeerGroup As New cDetailProductPeerGroup()
            With newcDetailProductPeerGroup
                .ID = _ID
                .DP_ID = _DP_ID
                .PG_ID = _PG_ID
                .SubCatLevelIn = _SubCatLevelIn
                .PriceAmt = _PriceAmt
                .StandardDeviation = _StandardDeviation
                .Factor = _Factor
                .InsertDt = _InsertDt
                .InsertStfpID = _InsertStfpID
                .ModifyDt = _ModifyDt
                .ModifyStfpID = _ModifyStfpID
                .EffectiveDt = _EffectiveDt
                .EffectiveDtAsSaved = _EffectiveDtAsSaved
                .EffectiveDtDate = _EffectiveDtDate
                .SentIn = _SentIn
                .SentDtTm = _SentDtTm
                .SentDtTmAsSaved = _SentDtTmAsSaved
                .SentDtTmDate = _SentDtTmDate
            End With
            Return newcDetailProductPeerGroup
        End Function

    End Class

End Namespace
