Imports TALMEBEX.Infrastructure.[Interface].BusinessEntities
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports Microsoft.Practices.EnterpriseLibrary.Validation.Validators
Imports System.Text

Namespace BusinessEntities
''' <summary>
''' Enterprise Library calls the SelfValidation method Validate when this object is validated.
''' Serializable means every field type must also be serializable.
''' </summary>
<Serializable()> _
<HasSelfValidationAttribute()> _
Public Class cDetailProduct
    Inherits cWICBusinessObject

#Region "Constructors"

#Region "Regular Constructor"
    ''' <summary>
    ''' When isNew is False every field keeps its type default, and the caller is expected to fill
    ''' them. InsertStfpID and ModifyStfpID set to Nothing become Guid.Empty.
    ''' </summary>
    Public Sub New(ByVal isNew As Boolean, ByVal ContainerID As Guid)

        MyBase.New()
        If isNew Then
            Me._ID = Guid.NewGuid()
            Me._PCon_ID = ContainerID
            Me._InsertDt = Date.UtcNow
            Me._InsertStfpID = Nothing
            Me._ModifyDt = Date.UtcNow
            Me._ModifyStfpID = Nothing
            Me.OriginalValues.Clear()
            ' EffectiveDt takes today's date converted to a DateTimeOffset with the local offset.
            Me._EffectiveDtDate = Today.Date
            Me._EffectiveDt = Today.Date
            Me._ExcludeIn = False
            Me._GenericIn = False
            Me._PackageSize = 0
            Me._Quantity = 0
            Me._UnitofMeasureCd = Nothing
        End If
    End Sub
#End Region

#Region "Constructor used during Detail Product copy"
    ''' <summary>
    ''' The copy path stamps audit times in local time, while the other constructor uses UTC. TypeCd
    ''' starts empty, so in EBT state Validate reports Format as missing until it is set.
    ''' </summary>
    Public Sub New(ByVal isNew As Boolean, ByVal ContainerID As Guid, ByVal uom As String, ByVal beneDesc As String)

        MyBase.New()
        If isNew Then
            Me._ID = Guid.NewGuid()
            Me._PCon_ID = ContainerID
            Me._TypeCd = String.Empty
            Me._InsertDt = System.DateTime.Now
            Me._InsertStfpID = Nothing
            Me._ModifyDt = System.DateTime.Now
            Me._ModifyStfpID = Nothing
            Me.OriginalValues.Clear()
            Me._EffectiveDtDate = System.DateTime.Today
            Me._EffectiveDt = Me._EffectiveDtDate
            Me._ExcludeIn = False
            Me._GenericIn = False
            Me._PackageSize = 0
            Me._Quantity = 0
            Me._UnitofMeasureCd = uom
            Me._BenefitDescription = beneDesc
        End If
    End Sub
#End Region

#End Region

#Region "EnableRemoveGroup property"

    Public ReadOnly Property EnableRemoveGroup() As Boolean
        Get
            ' AndAlso binds tighter than OrElse. The test reads: (offline and (saved or first in
            ' its group)) or (online and (sent or first in its group)), and in either case
            ' MostRecent.
            Dim foundDPPG As cDetailProductPeerGroup = Me.cDetailProductPeerGroupList.FirstOrDefault(Function(thisPG As cDetailProductPeerGroup) (Me._onlineEBT = False AndAlso (thisPG.isNew = False OrElse thisPG.HasPreviousPGP = False) OrElse Me._onlineEBT AndAlso (thisPG.SentIn OrElse thisPG.HasPreviousPGP = False)) AndAlso thisPG.MostRecent = True)

            ' Removing a group is enabled only when the filtered list has rows and no MostRecent
            ' row meets the rule above.
            Return (foundDPPG Is Nothing AndAlso Me.cDetailProductPeerGroupFilteredList.Count > 0)
        End Get
    End Property

#End Region

#Region "CatNr property"
    Private _CatNr As Byte
    Public Overridable Property CatNr() As Byte
        Get
            Return _CatNr
        End Get
        Set(ByVal Value As Byte)
            _CatNr = Value
        End Set
    End Property
#End Region

#Region "SubCatNr property"
    Private _SubCatNr As Short
    Public Overridable Property SubCatNr() As Short
        Get
            Return _SubCatNr
        End Get
        Set(ByVal Value As Short)
            _SubCatNr = Value
        End Set
    End Property
#End Region

#Region "EBTState property"
    Private _EBTState As Boolean
    Public Overridable Property EBTState() As Boolean
        Get
            Return _EBTState
        End Get
        Set(ByVal Value As Boolean)
            _EBTState = Value
        End Set
    End Property
#End Region

#Region "OnlineEBT property"
    Private _onlineEBT As Boolean
    Public Overridable Property OnlineEBT() As Boolean
        Get
            Return _onlineEBT
        End Get
        Set(ByVal value As Boolean)
            _onlineEBT = value
        End Set
    End Property
#End Region

#Region "cDetailProductPeerGroupFilteredList property"
    Private _cDetailProductPeerGroupFilteredList As ClientList(Of cDetailProductPeerGroup) = New ClientList(Of cDetailProductPeerGroup)
    Public Overridable Property cDetailProductPeerGroupFilteredList() As ClientList(Of cDetailProductPeerGroup)
        Get
            Return _cDetailProductPeerGroupFilteredList
        End Get
        Set(ByVal Value As ClientList(Of cDetailProductPeerGroup))
            _cDetailProductPeerGroupFilteredList = Value
        End Set
    End Property
#End Region

#Region "cPeerGroupList property"
    Private _cPeerGroupList As ClientList(Of cPeerGroup) = New ClientList(Of cPeerGroup)
    Public Overridable Property cPeerGroupList() As ClientList(Of cPeerGroup)
        Get
            Return _cPeerGroupList
        End Get
        Set(ByVal Value As ClientList(Of cPeerGroup))
            _cPeerGroupList = Value
        End Set
    End Property
#End Region

#Region "CashValueVoucherIn Property"
    Private _CashValueVoucherIn As Boolean
    Public Overridable Property CashValueVoucherIn() As Boolean
        Get
            Return Me._CashValueVoucherIn
        End Get
        Set(ByVal value As Boolean)
            Me._CashValueVoucherIn = value
        End Set
    End Property

#End Region

#Region "APLTypeIsUsed property"
    Private _APLTypeIsUsed As System.Nullable(Of Boolean)
    Public Overridable Property APLTypeIsUsed() As System.Nullable(Of Boolean)
        Get
            Return _APLTypeIsUsed
        End Get
        Set(ByVal Value As System.Nullable(Of Boolean))
            _APLTypeIsUsed = Value
        End Set
    End Property
#End Region

#Region "combination Description and UPC property"
    ' <summary>
    ' Returns Description and UPC combined in a string,for viewing purposes
    ' </summary>
    ' <value></value>
    ' <returns></returns>
    ' <remarks></remarks>
    ' <history>
    ' 12/02/2009        Created
    ' </history>

    Public Overridable ReadOnly Property DescriptionViewString() As String
        Get
            Dim ValueToReturn As String = " "
            Dim desc As String
            Dim upc As String


            ' For strings, "= Nothing" is True for both null and "", so an empty description takes
            ' this branch too.
            If Me._Description = Nothing Then
                desc = " "
                desc = ""
            Else
                desc = Me._Description.Trim()

            End If

            Dim concatDescAndUPC As StringBuilder = New StringBuilder()


            concatDescAndUPC.Append(desc)

            concatDescAndUPC.Append(" "c, 1)

            ' Without a UPC the trailing space is trimmed away. With a UPC and an empty
            ' description the result starts with a space. Example: " Milk " and "012345" give
            ' "Milk 012345".
            If Me._UPC = Nothing Then

                ValueToReturn = concatDescAndUPC.ToString().Trim()

            Else

                upc = Me._UPC.Trim()

                ValueToReturn = concatDescAndUPC.ToString() + upc

            End If

            Return ValueToReturn
        End Get
    End Property
#End Region

#Region "combination Description, UPC and Eff Date property"
    ''' <summary>
    ''' Returns Desc, UPC, and effective date concatenated together, for purposes of displaying
    ''' in the UI elements.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 06/15/2010      Created
    ''' </history>
    Public Overridable ReadOnly Property DescriptionViewStringWithDate() As String
        Get
            Dim desc As String

            If Me._Description = Nothing Then
                desc = " "
                desc = ""
            Else
                desc = Me._Description.Trim()
            End If

            Dim concatDescAndUPC As StringBuilder = New StringBuilder()

            concatDescAndUPC.Append(desc)

            concatDescAndUPC.Append(" "c, 1)

            ' "<> Nothing" is False for "" as well. With no UPC, two spaces separate the
            ' description and the date, and only the ends are trimmed.
            If Me._UPC <> Nothing Then

                Dim upc As String = Me._UPC.Trim()
                concatDescAndUPC.Append(upc)

            End If

            concatDescAndUPC.Append(" "c, 1)

            concatDescAndUPC.Append(Me._EffectiveDtDate.ToShortDateString)

            Dim valueToReturn As String = concatDescAndUPC.ToString().Trim

            Return valueToReturn
        End Get
    End Property
#End Region


#Region "combination UPC-Description property"
    ' <summary>
    ' Returns UPC and Description combined in a string for viewing purposes
    ' </summary>
    ' <value></value>
    ' <returns></returns>
    ' <remarks></remarks>
    ' <history>
    ' 12/04/2009        Created
    ' </history>

    Public Overridable ReadOnly Property UPCViewString() As String
        Get
            Dim ValueToReturn As String = " "
            Dim desc As String
            Dim upc As String


            If Me._UPC = Nothing Then
                upc = " "
                upc = ""
            Else
                upc = Me._UPC.Trim()
            End If

            Dim concatUPCAndDesc As StringBuilder = New StringBuilder()


            concatUPCAndDesc.Append(upc)

            concatUPCAndDesc.Append(" "c, 1)

            ' Only the description is trimmed, not the builder, so an empty UPC leaves a leading
            ' space. Example: "012345" and "Milk" give "012345 Milk".
            If String.IsNullOrEmpty(Me._Description) Then

                desc = " "

            Else
                desc = Me._Description

            End If

            ' The builder always holds at least the separator space, so this is always True.
            If concatUPCAndDesc.Length > 0 Or desc.Length > 0 Then
                ValueToReturn = concatUPCAndDesc.ToString() & desc.Trim()
            End If

            Return ValueToReturn
        End Get
    End Property

#End Region

#Region "combination UPC-Description and Eff Date property"
    ''' <summary>
    ''' Returns the UPC/PLU Number, Description, and Effective Date concatenated together for 
    ''' purposes of displaying in the UI elements.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 06/15/2010      Created
    ''' </history>
    Public Overridable ReadOnly Property UPCViewStringWithDate() As String
        Get
            Dim upc As String

            If Me._UPC = Nothing Then
                upc = " "
                upc = ""
            Else
                upc = Me._UPC.Trim()
            End If

            Dim concatDescAndUPC As StringBuilder = New StringBuilder()

            concatDescAndUPC.Append(upc)

            concatDescAndUPC.Append(" "c, 1)

            ' A Description of Nothing is treated as empty.
            Dim desc As String = If(Me._Description Is Nothing, String.Empty, Me._Description.Trim())

            concatDescAndUPC.Append(desc)

            concatDescAndUPC.Append(" "c, 1)

            concatDescAndUPC.Append(Me._EffectiveDtDate.ToShortDateString)

            Dim valueToReturn As String = concatDescAndUPC.ToString().Trim

            Return valueToReturn
        End Get
    End Property
#End Region

#Region "ViewEndDate property"

    Public Overridable ReadOnly Property ViewEndDate() As System.Nullable(Of Date)
        'Formatted date for view
        Get
            Dim localEndDate As Date = Nothing

            ' Comparing a Date with Nothing compares with Date.MinValue. An unset end date is
            ' returned as Date.MinValue wrapped in a Nullable, not as Nothing.
            If Me._EndDtDate > Nothing Then
                localEndDate = Me._EndDtDate
            End If

            Return localEndDate
        End Get
    End Property
#End Region

#Region "IsActive property"
    ''' <summary>
    ''' Returns a value indicating if the detail product is active or not based on its end date
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 4/01/2009      Created
    ''' </history>
    Public Overridable ReadOnly Property IsActive() As Boolean
        Get
            ' An unset end date (Date.MinValue) counts as inactive. An end date of today still
            ' counts as active.
            If EndDtDate > Nothing Then
                'active if end date is today or later
                Return EndDtDate >= Today.Date
            Else
                'not active if end date is not set (it defaults to nothing)
                Return False
            End If
        End Get
    End Property
#End Region

#Region "ViewMan_ID property"

    ''' <summary>
    ''' Manufacture ID viewing property
    ''' </summary>
    ''' <value>Manufacture ID</value>
    ''' <returns>Manufacture ID guid</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 	1/5/2007	Created
    ''' </history>
    Public Overridable Property ViewMan_ID() As Guid
        Get
            If Me.Man_ID.HasValue Then
                Return Me._Man_ID.Value
            Else
                Return Guid.Empty
            End If
        End Get
        Set(ByVal Value As Guid)
            ' Guid.Empty and Nothing are treated as the same "no manufacturer" value in both
            ' directions.
            If Value = Guid.Empty Then
                Me._Man_ID = Nothing
            Else
                Me._Man_ID = Value
            End If
        End Set
    End Property

#End Region

#Region "UPCAExLabel property"
    ''' <summary>
    ''' Provide UPCA conversion of UPCE numbers.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 6/25/2013   Created
    ''' </history>
    Public ReadOnly Property UPCALabelValue() As String
        Get
            Dim valueToReturn As String = String.Empty

            Const UPCE As String = "UPCE"

            ' Only a 7-character UPCE yields a value, for example "1234505" gives "012000003455".
            ' Every other type or length gives String.Empty.
            If Me._TypeCd = UPCE Then
                If Not String.IsNullOrEmpty(Me._UPC) AndAlso Me._UPC.Trim.Length = 7 Then
                    valueToReturn = UPCEtoUPCA(Me._UPC.Trim)
                End If
            End If

            Return valueToReturn
        End Get
    End Property
#End Region

#Region "Formula Rendering properties"
    ''' <summary>
    ''' Property which indicates which type of formula rendering should be used, regular or unique 
    ''' formulas for partial bfd feeding. Turned on if the Formula IN selected in 691 administration.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 6/22/2010     Created
    '''     FormulaIn - status is derived in px by checking which formulas are turned on; if the
    '''                 'Formula IN' formula is in the person's PLC/CSA assignments, then this
    '''                 flag is set to 'true'.
    ''' </history>
    Private _formulaIn As System.Nullable(Of Boolean)
    Public Property FormulaIn() As System.Nullable(Of Boolean)
        Get
            Return Me._formulaIn
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            Me._formulaIn = value
        End Set
    End Property
    ''' <summary>
    ''' Returns 'true' if the unique formulas are not turned on. NOTE - variable name is 
    ''' a reversal of the meaning below!
    ''' This flag is used on the screen rendering for the post-hospital bfd.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 6/22/2010     Created
    '''     FormulaIn - status is derived in px by checking which formulas are turned on; if the
    '''                 'Formula IN' formula is in the person's PLC/CSA assignments, then this
    '''                 flag is set to 'true'.
    ''' </history>
    Public ReadOnly Property ReverseFormulaIn() As Boolean
        Get
            Dim returnValue As Boolean = False
            ' An unset FormulaIn counts as False, so this returns True.
            If Not Me.FormulaIn.HasValue OrElse Me.FormulaIn.Value = False Then
                returnValue = True
            End If
            Return returnValue
        End Get
    End Property
#End Region

#Region "primary validation method"
    ''' <summary>
    ''' Validate all primary rules for Food detail product
    ''' </summary>
    ''' <param name="results">ValidationResults object that stores List Of ValidationResult Object that will store all validation errors found for this class instance.</param>
    ''' <remarks></remarks>
    ''' <history>
    ''' 1/13/2007    Created
    ''' Only validates that there is a description
    ''' 1/16/2009 add validation check for length of UPC
    ''' 1/28/2009 add validation check for NOT blank when values provided for CurrListOf selection
    ''' </history>
    <SelfValidation()> _
    Public Sub Validate(ByVal results As ValidationResults)

        If String.IsNullOrEmpty(Me._Description) OrElse String.IsNullOrEmpty(Me._Description.Trim) Then

            'Cache the placeholders for this particular message's replaceable variables.
            'This message has a single variable, the value for which is the name for the 'Description' field.
            Dim placeHolders As New List(Of String)
            placeHolders.Add("Description")

            'A field is required but has no entry, so add an error result.
            results.AddResult(New WICValidationResult(placeHolders, "9001", Me, "Description", Nothing, Nothing))

        End If

        If Not String.IsNullOrEmpty(Me._UPC) AndAlso Not String.IsNullOrEmpty(Me._UPC.Trim) Then

            Dim atLeastOneRuleFails As Boolean = True

            ' atLeastOneRuleFails is always True, so each branch simply tests its own condition.
            ' When min equals max (all fixed-length types), a wrong length of either kind is
            ' reported here with 9043. The next two branches are reached only for PLU (4 to 5) and
            ' unknown codes (2 to 17).
            If atLeastOneRuleFails = (Me.GetFormattedUPCMaxLength = Me.GetFormattedUPCMinLength AndAlso Me._UPC.Trim.Length <> Me.GetFormattedUPCMaxLength) Then
                'UPC is not the same length as is required

                'Cache the placeholders for this particular message's replaceable variables.
                Dim placeHolders As New List(Of String)
                placeHolders.Add("The UPC/PLU length")
                placeHolders.Add(Me.GetFormattedUPCMaxLength.ToString())

                results.AddResult(New WICValidationResult(placeHolders, "9043", Me, "UPC/PLU Number", Nothing, Nothing))
                ' StoredUPC is cleared on every UPC failure so that no value from an earlier valid
                ' entry survives.
                Me._StoredUPC = String.Empty
            ElseIf atLeastOneRuleFails = (Me._UPC.Trim.Length > Me.GetFormattedUPCMaxLength) Then
                'UPC is too long

                'Cache the placeholders for this particular message's replaceable variables.
                Dim placeHolders As New List(Of String)
                placeHolders.Add("The UPC/PLU length")
                placeHolders.Add(Me.GetFormattedUPCMaxLength.ToString())

                results.AddResult(New WICValidationResult(placeHolders, "9059", Me, "UPC/PLU Number", Nothing, Nothing))
                Me._StoredUPC = String.Empty
            ElseIf atLeastOneRuleFails = (Me._UPC.Trim.Length < Me.GetFormattedUPCMinLength) Then
                'UPC is not higher than the minimum length

                'Cache the placeholders for this particular message's replaceable variables.
                Dim placeHolders As New List(Of String)
                placeHolders.Add("The UPC/PLU length")
                placeHolders.Add(Me.GetFormattedUPCMinLength.ToString())

                results.AddResult(New WICValidationResult(placeHolders, "9097", Me, "UPC/PLU Number", Nothing, Nothing))
                Me._StoredUPC = String.Empty
            ElseIf atLeastOneRuleFails = (Not Me._UPC.Trim.All(Function(ch As Char) ch >= "0"c AndAlso ch <= "9"c)) Then
                'UPC holds a character that is not a digit, so no check digit can be worked out

                'Cache the placeholders for this particular message's replaceable variables.
                Dim placeHolders As New List(Of String)
                placeHolders.Add("UPC/PLU Number")

                results.AddResult(New WICValidationResult(placeHolders, "9011", Me, "UPC/PLU Number", Nothing, Nothing))
                Me._StoredUPC = String.Empty
            ElseIf atLeastOneRuleFails = (Me._TypeCd = "PLU ") Then
                'Validate PLU
                ' (EBT xnet - PLU is also a UPCE and will require the 1-2-7 check digit)
                If Me._EBTState = True AndAlso Me._onlineEBT = True Then
                    'use the existing path which calculates the check digit and verifies it.
                    Me.SetStoredUPC()
                ElseIf Not (Me._UPC.Trim.Substring(0, 1) = "0" OrElse Me._UPC.Trim.Substring(0, 1) = "8" OrElse Me._UPC.Trim.Substring(0, 1) = "9") Then
                    'PLU invalid due to wrong 1st digit
                    Me._StoredUPC = String.Empty

                    'This message has no replaceable variables.
                    Dim placeHolders As New List(Of String)

                    results.AddResult(New WICValidationResult(placeHolders, "30020", Me, "UPC/PLU Number", Nothing, Nothing))
                Else
                    'PLU valid, do not need to check CD
                    Me.SetStoredUPC()
                End If
            Else
                Dim correct As Boolean = False
                ' UPCE codes are expanded to UPCA before the digit is checked. The message shows
                ' the UPC as entered together with the expected digit.
                Dim checkDigit As String = Me.ValidateCheckDigit(correct)
                If correct Then
                    'Check digit is correct and is calculated again for the control of storing UPC in 14 digit
                    Me.SetStoredUPC()
                Else
                    'Check digit does not match
                    Me._StoredUPC = String.Empty

                    'Cache the placeholders for this particular message's replaceable variables.
                    'This message has two variables:
                    'one is the value of the first upc number, and the other is the value of the check digit.
                    Dim placeHolders As New List(Of String)
                    placeHolders.Add(Me._UPC)
                    placeHolders.Add(checkDigit)

                    results.AddResult(New WICValidationResult(placeHolders, "30013", Me, "UPC/PLU Number", Nothing, Nothing))
                End If
            End If
        End If


        ' EBT state requires Format, UPC, unit of measure, benefit description, and positive
        ' units, package size and benefit quantity. A cash value voucher product must have exactly
        ' 1 for each of the three amounts.
        If Me.EBTState = True Then
            If Me._TypeCd Is Nothing OrElse String.IsNullOrEmpty(Me._TypeCd.Trim) Then

                'Cache the placeholders for this particular message's replaceable variables.
                'This message has a single variable, the value for which is the name for the 'TypeCd' field.
                Dim placeHolders As New List(Of String)
                placeHolders.Add("Format")

                'A field is required but has no entry, so add an error result.
                results.AddResult(New WICValidationResult(placeHolders, "9001", Me, "Format", Nothing, Nothing))

            End If

            If String.IsNullOrEmpty(Me._UPC) Then

                'Cache the placeholders for this particular message's replaceable variables.
                'This message has a single variable, the value for which is the name of the 'UPC' field.
                Dim placeHolders As New List(Of String)
                placeHolders.Add("UPC/PLU Number")

                'A field is required but has no entry, so add an error result.
                results.AddResult(New WICValidationResult(placeHolders, "9001", Me, "UPC/PLU Number", Nothing, Nothing))
                Me._StoredUPC = String.Empty
            End If

            If Me._UnitofMeasureCd Is Nothing OrElse String.IsNullOrEmpty(Me._UnitofMeasureCd.Trim) Then

                'Cache the placeholders for this particular message's replaceable variables.
                'This message has a single variable, the value for which is the name for the 'UnitofMeasureCd' field.
                Dim placeHolders As New List(Of String)
                placeHolders.Add("Unit of Measure")

                'A field is required but has no entry, so add an error result.
                results.AddResult(New WICValidationResult(placeHolders, "9001", Me, "Unit of Measure", Nothing, Nothing))

            End If

            If String.IsNullOrEmpty(Me._BenefitDescription) OrElse String.IsNullOrEmpty(Me._BenefitDescription.Trim) Then

                'Cache the placeholders for this particular message's replaceable variables.
                'This message has a single variable, the value for which is the name for the 'BenefitDescription' field.
                Dim placeHolders As New List(Of String)
                placeHolders.Add("Benefit Description")

                'A field is required but has no entry, so add an error result.
                results.AddResult(New WICValidationResult(placeHolders, "9001", Me, "Benefit Description", Nothing, Nothing))

            End If

            ' A null or zero amount counts as missing. The CVV rule is checked only once a
            ' positive amount is present, so one field never gets both errors.
            If Not Me._Quantity.HasValue OrElse Me._Quantity.Value <= 0 Then

                'Cache the placeholders for this particular message's replaceable variables.
                'This message has a single variable, the value for which is the name for the 'Quantity' field.
                Dim placeHolders As New List(Of String)
                placeHolders.Add("Units")

                'A field is required but has no entry, so add an error result.
                results.AddResult(New WICValidationResult(placeHolders, "9001", Me, "Units", Nothing, Nothing))

            Else

                ' Cash Value Voucher Rejections
                If Me.CashValueVoucherIn AndAlso Me._Quantity.Value <> 1 Then

                    Dim placeHolders As New List(Of String)
                    placeHolders.Add("Units for a CVV detail product")
                    placeHolders.Add("1")

                    results.AddResult(New WICValidationResult(placeHolders, "9043", Me, "Units", Nothing, Nothing))

                End If

            End If

            If Not Me._PackageSize.HasValue OrElse Me._PackageSize.Value <= 0 Then

                'Cache the placeholders for this particular message's replaceable variables.
                'This message has a single variable, the value for which is the name for the 'PackageSize' field.
                Dim placeHolders As New List(Of String)
                placeHolders.Add("Package Size")

                'A field is required but has no entry, so add an error result.
                results.AddResult(New WICValidationResult(placeHolders, "9001", Me, "Package Size", Nothing, Nothing))

            Else

                ' Cash Value Voucher Rejections
                If Me.CashValueVoucherIn AndAlso Me._PackageSize.Value <> 1 Then

                    Dim placeHolders As New List(Of String)
                    placeHolders.Add("Package Size for a CVV detail product")
                    placeHolders.Add("1")

                    results.AddResult(New WICValidationResult(placeHolders, "9043", Me, "Package Size", Nothing, Nothing))

                End If

            End If

            If Not Me._BenefitQty.HasValue OrElse Me._BenefitQty.Value <= 0 Then

                'Cache the placeholders for this particular message's replaceable variables.
                'This message has a single variable, the value for which is the name for the 'BenefitQty' field.
                Dim placeHolders As New List(Of String)
                placeHolders.Add("Benefit Quantity")

                'A field is required but has no entry, so add an error result.
                results.AddResult(New WICValidationResult(placeHolders, "9001", Me, "Benefit Quantity", Nothing, Nothing))

            Else

                ' Cash Value Voucher Rejections
                If Me.CashValueVoucherIn AndAlso Me._BenefitQty.Value <> 1 Then

                    Dim placeHolders As New List(Of String)
                    placeHolders.Add("Benefit Quantity for a CVV detail product")
                    placeHolders.Add("1")

                    results.AddResult(New WICValidationResult(placeHolders, "9043", Me, "Benefit Quantity", Nothing, Nothing))

                End If

            End If

        End If

        'Give an error message when a format is set but the UPC is blank.
        If Not String.IsNullOrEmpty(Me._TypeCd) Then
            If Not Me.EBTState AndAlso String.IsNullOrEmpty(Me._UPC) Then

                'Cache the placeholders for this particular message's replaceable variables.
                'This message has two variables:
                'one is the value for the upc number,
                'the other is the value for upc type
                Dim placeHolders As New List(Of String)
                placeHolders.Add("UPC/PLU Number")
                placeHolders.Add("Format")

                'A field is required but has no entry, so add an error result.
                results.AddResult(New WICValidationResult(placeHolders, "9003", Me, "UPC/PLU Number", Nothing, Nothing))
            End If
        End If
        'UPC and Format-required validation for Standard Detail Products

        If Not String.IsNullOrEmpty(Me._UPC) Then
            If Not Me.EBTState Then
                If Me._TypeCd Is Nothing OrElse String.IsNullOrEmpty(Me._TypeCd.Trim) Then

                    'Cache the placeholders for this particular message's replaceable variables.
                    'This message has two variables, 1 for Format and 1 for UPC/PLU
                    Dim placeHolders As New List(Of String)
                    placeHolders.Add("Format")
                    placeHolders.Add("UPC/PLU Number")

                    'A field is required but has no entry, so add an error result.
                    results.AddResult(New WICValidationResult(placeHolders, "9003", Me, "Format", Nothing, Nothing))

                End If
                If Me._UnitofMeasureCd Is Nothing OrElse String.IsNullOrEmpty(Me._UnitofMeasureCd.Trim) Then

                    'Cache the placeholders for this particular message's replaceable variables.
                    'This message has two variables, 1 for Unit of Measure and 1 for UPC/PLU
                    Dim placeHolders As New List(Of String)
                    placeHolders.Add("Unit of Measure")
                    placeHolders.Add("UPC/PLU Number")

                    'A field is required but has no entry, so add an error result.
                    results.AddResult(New WICValidationResult(placeHolders, "9003", Me, "Unit of Measure", Nothing, Nothing))

                End If
                If String.IsNullOrEmpty(Me._BenefitDescription) OrElse String.IsNullOrEmpty(Me._BenefitDescription.Trim) Then

                    'Cache the placeholders for this particular message's replaceable variables.
                    'This message has two variables, 1 for Benefit Description and 1 for UPC/PLU
                    Dim placeHolders As New List(Of String)
                    placeHolders.Add("Benefit Description")
                    placeHolders.Add("UPC/PLU Number")

                    'A field is required but has no entry, so add an error result.
                    results.AddResult(New WICValidationResult(placeHolders, "9003", Me, "Benefit Description", Nothing, Nothing))

                End If

                If Not Me._Quantity.HasValue OrElse Me._Quantity.Value <= 0 Then

                    'Cache the placeholders for this particular message's replaceable variables.
                    'This message has a single variable, the value for which is the name for the 'Quantity' field.
                    Dim placeHolders As New List(Of String)
                    placeHolders.Add("Units")

                    'A field is required but has no entry, so add an error result.
                    results.AddResult(New WICValidationResult(placeHolders, "9001", Me, "Units", Nothing, Nothing))

                Else

                    ' Cash Value Voucher Rejections
                    If Me.CashValueVoucherIn AndAlso Me._Quantity.Value <> 1 Then

                        Dim placeHolders As New List(Of String)
                        placeHolders.Add("Units for a CVV detail product")
                        placeHolders.Add("1")

                        results.AddResult(New WICValidationResult(placeHolders, "9043", Me, "Units", Nothing, Nothing))

                    End If

                End If

                If Not Me._PackageSize.HasValue OrElse Me._PackageSize.Value <= 0 Then

                    'Cache the placeholders for this particular message's replaceable variables.
                    'This message has 2 variables 1st one for Package Size 2nd one for UPC/PLU
                    Dim placeHolders As New List(Of String)
                    placeHolders.Add("Package Size")
                    placeHolders.Add("UPC/PLU Number")

                    'A field is required but has no entry, so add an error result.
                    results.AddResult(New WICValidationResult(placeHolders, "9003", Me, "Package Size", Nothing, Nothing))

                Else

                    ' Cash Value Voucher Rejections
                    If Me.CashValueVoucherIn AndAlso Me._PackageSize.Value <> 1 Then

                        Dim placeHolders As New List(Of String)
                        placeHolders.Add("Package Size for a CVV detail product")
                        placeHolders.Add("1")

                        results.AddResult(New WICValidationResult(placeHolders, "9043", Me, "Package Size", Nothing, Nothing))

                    End If

                End If

                If Not Me._BenefitQty.HasValue OrElse Me._BenefitQty.Value <= 0 Then

                    'Cache the placeholders for this particular message's replaceable variables.
                    'This message has 2 variables 1st one for Benefit Quantity 2nd one for UPC/PLU
                    Dim placeHolders As New List(Of String)
                    placeHolders.Add("Benefit Quantity")
                    placeHolders.Add("UPC/PLU Number")
                    'A field is required but has no entry, so add an error result.
                    results.AddResult(New WICValidationResult(placeHolders, "9003", Me, "Benefit Quantity", Nothing, Nothing))

                Else

                    ' Cash Value Voucher Rejections
                    If Me.CashValueVoucherIn AndAlso Me._BenefitQty.Value <> 1 Then

                        Dim placeHolders As New List(Of String)
                        placeHolders.Add("Benefit Quantity for a CVV detail product")
                        placeHolders.Add("1")

                        results.AddResult(New WICValidationResult(placeHolders, "9043", Me, "Benefit Quantity", Nothing, Nothing))

                    End If

                End If
            End If

        Else

            ' Without a UPC, units are still required. For a CVV product, package size and benefit
            ' quantity must be exactly 1, and a missing value fails too.
            If Not Me.EBTState Then
                If Not Me._Quantity.HasValue OrElse Me._Quantity.Value <= 0 Then

                    'Cache the placeholders for this particular message's replaceable variables.
                    'This message has a single variable, the value for which is the name for the 'Quantity' field.
                    Dim placeHolders As New List(Of String)
                    placeHolders.Add("Units")

                    'A field is required but has no entry, so add an error result.
                    results.AddResult(New WICValidationResult(placeHolders, "9001", Me, "Units", Nothing, Nothing))

                Else

                    ' Cash Value Voucher Rejections
                    If Me.CashValueVoucherIn AndAlso Me._Quantity.Value <> 1 Then

                        Dim placeHolders As New List(Of String)
                        placeHolders.Add("Units for a CVV detail product")
                        placeHolders.Add("1")

                        results.AddResult(New WICValidationResult(placeHolders, "9043", Me, "Units", Nothing, Nothing))

                    End If

                End If

                If Me.CashValueVoucherIn Then

                    If Not Me._PackageSize.HasValue OrElse Me._PackageSize.Value <> 1 Then

                        'Cache the placeholders for this particular message's replaceable variables.
                        Dim placeHolders As New List(Of String)
                        placeHolders.Add("Package Size for a CVV detail product")
                        placeHolders.Add("1")

                        results.AddResult(New WICValidationResult(placeHolders, "9043", Me, "Package Size", Nothing, Nothing))

                    End If

                End If

                If Me.CashValueVoucherIn Then

                    If Not Me._BenefitQty.HasValue OrElse Me._BenefitQty.Value <> 1 Then

                        'Cache the placeholders for this particular message's replaceable variables.
                        Dim placeHolders As New List(Of String)
                        placeHolders.Add("Benefit Quantity for a CVV detail product")
                        placeHolders.Add("1")

                        results.AddResult(New WICValidationResult(placeHolders, "9043", Me, "Benefit Quantity", Nothing, Nothing))

                    End If

                End If
            End If

        End If

        ' A new product defaults to today, which passes. Only new products are held to "not before
        ' today"; saved ones may keep past dates.
        If Me._EffectiveDtDate.Equals(Nothing) OrElse Me._EffectiveDtDate.Equals(Date.MinValue) Then

            'Cache the placeholders for this particular message's replaceable variables.
            'This message has a single variable, the value for which is the name for the 'EffectiveDtDate' field.
            Dim placeHolders As New List(Of String)
            placeHolders.Add("Effective Date")

            'A field is required but has no entry, so add an error result.
            results.AddResult(New WICValidationResult(placeHolders, "9001", Me, "Effective Date", Nothing, Nothing))

        ElseIf Me.isNew AndAlso Me._EffectiveDtDate < Date.Today Then

            'Cache the placeholders for this particular message's replaceable variables.
            'This message has a single variable, the value for which is the name for the 'EffectiveDtDate' field.
            Dim placeHolders As New List(Of String)
            placeHolders.Add("Effective Date")

            'The effective date of a new detail product is in the past, so add an error result.
            results.AddResult(New WICValidationResult(placeHolders, "9025", Me, "Effective Date", Nothing, Nothing))

        End If

        ' An unset end date is Date.MinValue, which counts as missing.
        If Me._EndDtDate.Equals(Nothing) OrElse Me._EndDtDate.Equals(Date.MinValue) Then

            'Cache the placeholders for this particular message's replaceable variables.
            'This message has a single variable, the value for which is the name for the 'EndtDtDate' field.
            Dim placeHolders As New List(Of String)
            placeHolders.Add("End Date")

            'A field is required but has no entry, so add an error result.
            results.AddResult(New WICValidationResult(placeHolders, "9001", Me, "End Date", Nothing, Nothing))

        Else

            If Me._EffectiveDtDate > Me._EndDtDate Then

                'Cache the placeholders for this particular message's replaceable variables.
                'This message has two variables:
                'the value for the first one is the 'EndDtDate'
                'the value for the second one is the 'EffectiveDtDate'.
                Dim placeHolders As New List(Of String)
                placeHolders.Add("End Date")
                placeHolders.Add("Effective Date")

                results.AddResult(New WICValidationResult(placeHolders, "9097", Me, "End Date", Nothing, Nothing))

            End If

            If Me._EBTState AndAlso Me._onlineEBT Then
                ' Online EBT needs the end date at least two days after today. An end date of
                ' tomorrow fails; the day after tomorrow passes.
                If Me._EndDtDate < Date.Now.Date.AddDays(2) Then

                    'Cache the placeholders for this particular message's replaceable variables.
                    'This message has one variable: EndDtDate
                    Dim placeHolders As New List(Of String)
                    placeHolders.Add("End Date")

                    results.AddResult(New WICValidationResult(placeHolders, "30026", Me, "End Date", Nothing, Nothing))

                End If

            End If

        End If

        'Add APL Check here
        If Me.EBTState Then
            ' APL types are required only when APLTypeIsUsed is True. Nothing counts as not used.
            If Me._APLTypeIsUsed.HasValue AndAlso Me._APLTypeIsUsed.Value = True Then
                If Me._cDetailProductAPLTypeList Is Nothing OrElse Me._cDetailProductAPLTypeList.Count < 1 Then

                    'Cache the placeholders for this particular message's replaceable variables.
                    'This message has two variables, 1 for APL Type and 1 for Detail Product
                    Dim placeHolders As New List(Of String)
                    placeHolders.Add("APL Type")
                    placeHolders.Add("Detail Product")

                    'A field is required but has no entry, so add an error result.
                    results.AddResult(New WICValidationResult(placeHolders, "9057", Me, "APL Type", Nothing, Nothing))

                End If
            End If
        End If

        'Validate EBT Pricing entered for all PG
        If Me.EBTState AndAlso Me.isNew AndAlso Not Me.CashValueVoucherIn AndAlso Not Me.PricingExistsForAllPeerGroups() Then
            Dim placeHolders As New List(Of String)

            'A field is required but has no entry, so add an error result.
            results.AddResult(New WICValidationResult(placeHolders, "30024", Me, "Container", Nothing, Nothing))
        End If

    End Sub

#End Region

#Region "update DP peer groups with any that were added/changed (from the filtered list, which is bound to grid)"

    ''' <summary>
    ''' Only re-sorts and recomputes the MostRecent and HasPreviousPGP flags. Nothing is copied from
    ''' the filtered list here.
    ''' </summary>
    Public Sub UpdateDPPeerGroupsFromFiltered()

        'Before saving, Sort detail product peer Groups

        SortDetailProductPeerGroups()

    End Sub

    ''' <summary>
    ''' Copies the price, factor, deviation, effective date and change flag. Identity and peer group
    ''' fields of pgTo keep their values.
    ''' </summary>
    Private Sub DPPeerGroupAssignValues(ByRef pgTo As cDetailProductPeerGroup, ByRef pgFrom As cDetailProductPeerGroup)

        With pgTo
            .EffectiveDtDate = pgFrom.EffectiveDtDate
            .Factor = pgFrom.Factor
            .isChanged = pgFrom.isChanged
            .PriceAmt = pgFrom.PriceAmt
            .StandardDeviation = pgFrom.StandardDeviation
        End With
    End Sub

#End Region

#Region "Sort"
    ''' <summary>
    ''' Orders each peer group's price rows newest first, with future-dated rows ahead of current
    ''' ones, and new rows ahead of saved rows on the same date. It then marks, in each peer group,
    ''' only the first row not dated after today as MostRecent.
    ''' </summary>
    Public Sub SortDetailProductPeerGroups()

        'Put into an ordered list
        Dim sortedPGs = From thisCPG As cDetailProductPeerGroup In _cDetailProductPeerGroupList Order By thisCPG.PeerGroupNumber, thisCPG.EffectiveDt Descending, thisCPG.isNew Descending, thisCPG.InsertDt Descending

        'Recasting as a linked list for failsafe iteration, allows the node to be removed when looping
        Dim sortedPGList = New LinkedList(Of cDetailProductPeerGroup)(sortedPGs)

        'Need an extra reference for the node because neither .Add nor .AddAfter work
        Dim cpgNode As LinkedListNode(Of cDetailProductPeerGroup) = sortedPGList.First

        ' found is True while the current peer group still has no MostRecent row, meaning every
        ' row seen so far is future dated.
        Dim found As Boolean = False

        While Not cpgNode Is Nothing

            'Determine if we are the first node of a Peer Group's DP PG's
            Dim cpgPrevNode As LinkedListNode(Of cDetailProductPeerGroup) = cpgNode.Previous
            cpgNode.Value.HasPreviousPGP = False
            ' A change of PeerGroupNumber starts a new section, which relies on the ordering by
            ' PeerGroupNumber first. Example: rows dated today+5, today and today-30 in one group
            ' get MostRecent False, True, False.
            If cpgPrevNode Is Nothing OrElse Not cpgPrevNode.Value.PeerGroupNumber = cpgNode.Value.PeerGroupNumber Then

                'This node did not have a previous item, must be starting a new section

                'Setting it to true because it is the first in Peer Group's DP PG's
                found = True

                'Now we need to determine if this Peer Group's DP PG is allowed to be the most recent one
                If cpgNode.Value.EffectiveDt.Date > System.DateTime.Now.Date Then

                    cpgNode.Value.MostRecent = False

                Else
                    cpgNode.Value.MostRecent = True
                    found = False

                End If

            Else
                'We have a previous node that matches us for peer group, now need to determine if we are the first non-future assigned
                If (found) Then

                    'All previous were future dated, so this may be the first non-future
                    If Not cpgNode.Value.EffectiveDt.Date > System.DateTime.Now.Date Then

                        cpgNode.Value.MostRecent = True
                        found = False

                    Else
                        'future dated
                        cpgNode.Value.MostRecent = False

                    End If

                Else
                    'A previous one is already the most recent, so this one is not allowed to be selected
                    cpgNode.Value.MostRecent = False
                End If

                'Since we are not the first in the Peer Group's DP PG's, indicate the previous is no longer allowed to be deleted
                cpgPrevNode.Value.HasPreviousPGP = True
            End If


            'Prepare the next one
            cpgNode = cpgNode.Next
        End While

        'Reset the originals with the linked list
        Me._cDetailProductPeerGroupList.Clear()

        ' The list is refilled in sorted order. EnableRemoveGroup reads the MostRecent and
        ' HasPreviousPGP values computed above, so sort before asking it.
        Me.cDetailProductPeerGroupList.AddRange(sortedPGList.ToList)
    End Sub

    ''' <summary>
    ''' Orders by PeerGroupNumber ascending, then EffectiveDtDate descending, then InsertDt
    ''' descending. A Nothing argument sorts first. lt is True when x belongs after y, which returns
    ''' 1. This compares EffectiveDtDate and has no isNew key, so its order can differ from
    ''' SortDetailProductPeerGroups.
    ''' </summary>
    Public Function CompareDetailProductPGsByPGAndEffDate(ByVal x As cDetailProductPeerGroup, ByVal y As cDetailProductPeerGroup) As Integer

        ' If both are nothing then they are equal. 
        ' Return 0. 
        '   If one of them is nothing and the other is not, 
        ' then the null value is less than the other value. 
        ' Return -1 indicates that X is "less than" Y. 
        ' Return +1 indicates that X is "greater than" Y. 

        Dim result As Integer = 0
        ' Test for null conditions first.
        If x Is Nothing AndAlso y Is Nothing Then

            result = 0

        ElseIf x Is Nothing Then

            result = -1

        ElseIf y Is Nothing Then

            result = 1

        Else

            Dim lt As Boolean = False
            Dim gt As Boolean = False

            'Sort by PeerGroup first
            lt = (x.PeerGroupNumber > y.PeerGroupNumber)
            gt = (y.PeerGroupNumber > x.PeerGroupNumber)

            If lt Then
                result = 1
            ElseIf gt Then
                result = -1
            Else
                'PGs are the same, check the effective date 

                Dim xEff As DateTime = x.EffectiveDtDate
                Dim yEff As DateTime = y.EffectiveDtDate

                'Next Sort by eff date
                lt = (xEff < yEff)
                gt = (yEff < xEff)

                If lt Then
                    result = 1
                ElseIf gt Then
                    result = -1
                Else
                    'Third sort by date entry
                    lt = x.InsertDt < y.InsertDt
                    gt = y.InsertDt < x.InsertDt

                    If lt Then
                        result = 1
                    ElseIf gt Then
                        result = -1
                    Else
                        result = 0
                    End If

                End If

            End If

        End If

        Return result

    End Function

#End Region

#Region "ValidateCheckDigit"
    ''' <summary>
    ''' Compute the UPC check digit
    ''' </summary>
    ''' <param name="correctMatch"></param>
    ''' <returns>Return validated UPC string ok</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 1/13/2007	 Created , 1/29/2009 Add validation that return "any string, correctMatch returns T/F"
    ''' 01/03/2012    modify calculations, as per http://www.bisg.org/isbn-13/check.html
    ''' </history>
    Public Function ValidateCheckDigit(ByRef correctMatch As Boolean) As String

        Dim checkDigit As String = String.Empty
        ' An empty UPC is reported as a correct match, and String.Empty is returned as the digit.
        correctMatch = True  ' IF NO CHECK DIGIT, RETURN CORRECT MATCH AS TRUE

        If Not String.IsNullOrEmpty(Me._UPC) Then
            Dim upcWithCheckDigit As String = Me._UPC.Trim()
            ' Convert UPCE to UPCA format
            Const UPCE As String = "UPCE"

            If Me._TypeCd = UPCE Then
                upcWithCheckDigit = UPCEtoUPCA(upcWithCheckDigit)
            End If

            ' Drops the last character and recomputes the check digit over the rest. For UPCE this
            ' is the converted 12-digit UPCA, so the weighting runs over its first 11 digits. From
            ' Validate, the UPC is at least 2 characters long here because the length checks run
            ' first.
            checkDigit = GetCheckDigit(upcWithCheckDigit.Substring(0, upcWithCheckDigit.Length - 1))

            ' Only the last character of the entered or converted code is compared. A mismatch
            ' sets correctMatch to False, and the computed digit is still returned for the error
            ' message.
            If checkDigit.Substring(0, 1) <> upcWithCheckDigit.Substring(upcWithCheckDigit.Length - 1, 1) Then
                correctMatch = False
            End If

        End If

        Return checkDigit

    End Function

#End Region

#Region "Set Stored UPC"
    ' <summary>
    ' To convert the UPC into its stored format (14-digit)
    ' </summary>
    ' <returns>
    ' Return the stored UPC
    ' </returns>
    ' <history>
    ' 13/01/2007 Created
    '</history>
    Public Function SetStoredUPC() As String
        ' Every branch pads to 17 characters: UPCA 5+12, UPCE 5+12 after conversion, EAN8 9+8,
        ' EN13 4+13, EN14 3+14, PLU 12+4+1 or 11+5+1. Lengths here are of the untrimmed value. A
        ' value with surrounding spaces, or any other type code, matches no branch and is stored
        ' exactly as entered.
        Dim UPC As String = Me.UPC

        Select Case Me.TypeCd
            Case "UPCA"
                If Me._UPC.Length = 12 Then
                    'Convert to 14 digit
                    UPC = "00000" & Me._UPC
                End If
            Case "UPCE"
                If Me._UPC.Length = 7 Then
                    'Convert to UPCA first, then convert to 14 digit
                    Dim UPCA = UPCEtoUPCA(Me._UPC)
                    If Not String.IsNullOrEmpty(UPCA) Then
                        UPC = "00000" & UPCA
                    End If
                End If
            Case "EAN8"
                If Me._UPC.Length = 8 Then
                    'Convert to 14 digit
                    UPC = "000000000" & Me._UPC
                End If
            Case "EN13"
                If Me._UPC.Length = 13 Then
                    'Convert to 14 digit
                    UPC = "0000" & Me._UPC
                End If
            Case "EN14"
                If Me._UPC.Length = 14 Then
                    'Convert to 14 digit
                    UPC = "000" & Me._UPC
                End If
            ' The code is "PLU " with a trailing space. "PLU" without it falls through and is
            ' stored unchanged.
            Case "PLU "
                'Allow PLU to save as 5 digit UPC
                If Me._UPC.Length = 4 Then
                    'Convert to 14 digit
                    UPC = "100000000000" & Me._UPC & Me.GetCheckDigit(Me.UPC)

                ElseIf Me.UPC.Length = 5 Then
                    'Convert to 14 digit
                    UPC = "10000000000" & Me._UPC & Me.GetCheckDigit(Me.UPC)
                End If
        End Select

        ' The stored value is overwritten on every call, including when no branch matched.
        Me._StoredUPC = UPC
        Return UPC
    End Function


#End Region

#Region "To get the formatted UPC's Max length"
    ''' <summary>
    ''' Return the formatted UPC's Max length for particular UPC type
    ''' </summary>
    ''' <returns>Return FormattedUPCMaxLength as an Integer</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 1/10/2007    Created
    ''' 1/25/2007    Add constant to all UPC's length
    ''' </history>
    Public Function GetFormattedUPCMaxLength() As Integer
        ' Type codes are four characters, so PLU is "PLU " with a trailing space. Null, empty or
        ' unknown codes allow up to 17 characters.
        Dim FormattedUPCMaxLength As Integer
        Select Case Me._TypeCd
            Case "UPCA"
                'For UPCA
                FormattedUPCMaxLength = 12
            Case "UPCE"
                'For UPCE
                FormattedUPCMaxLength = 7
            Case "EAN8"
                'For EAN8
                FormattedUPCMaxLength = 8
            Case "EN13"
                'For EAN13
                FormattedUPCMaxLength = 13
            Case "EN14"
                'For EAN14
                FormattedUPCMaxLength = 14
            Case "PLU "
                'For PLU (should be no spaces, just the PLU number, up to 5 digits)
                'Note: Constant is used since it would not be expandable in future.
                '  For example, if GS 1 Databar is added, the length will change.
                'Allow PLU to save as 5 digit UPC
                FormattedUPCMaxLength = 5
            Case Else
                FormattedUPCMaxLength = 17
        End Select

        Return FormattedUPCMaxLength
    End Function
#End Region

#Region "To get the formatted UPC's Min length"
    ''' <summary>
    ''' Return the formatted UPC's Min length for particular UPC type 
    ''' </summary>
    ''' <returns>Return FormattedUPCMinLength as an Integer</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 1/25/2007    Created
    ''' </history>
    Public Function GetFormattedUPCMinLength() As Integer
        ' For null, empty or unknown codes the minimum is 2 characters. PLU allows 4 or 5.
        Dim FormattedUPCMinLength As Integer
        Select Case Me._TypeCd
            Case "UPCA"
                'For UPCA
                FormattedUPCMinLength = 12
            Case "UPCE"
                'For UPCE
                FormattedUPCMinLength = 7
            Case "EAN8"
                'For EAN8
                FormattedUPCMinLength = 8
            Case "EN13"
                'For EAN13
                FormattedUPCMinLength = 13
            Case "EN14"
                'For EAN14
                FormattedUPCMinLength = 14
            Case "PLU "
                'For PLU
                FormattedUPCMinLength = 4
            Case Else
                FormattedUPCMinLength = 2
        End Select

        Return FormattedUPCMinLength
    End Function

#End Region


#Region "Calculate Check Digit (static/shared function no instance required)"
    ''' <summary>
    ''' Compute the UPC Check Digit
    ''' </summary>
    ''' <param name="UPCWithoutCheckDigit">UPC to be check</param>
    ''' <returns>Return the check digit as string</returns>
    ''' <remarks>Shared functions do not have a "me" (self) object instance reference.  All info passed-in.</remarks>
    ''' <history>
    ''' 13/01/2007   Created
    ''' 01/03/2012      revised calculations as per http://www.bisg.org/isbn-13/check.html
    ''' </history>
    Public Shared Function GetCheckDigit(ByVal UPCWithoutCheckDigit As String) As String

        ' "Check DigitCalculation
        '1. For the first step, beginning with the rightmost digit of the 12, multiply each alternate digit by 3. Call the total the bulk sum. 
        '2. Add this sum to the sum of the other digits to produce the final result. 
        ' 3. To derive the check digit d 13, subtract the final result from the next higher multiple of 10. If the final result is a multiple of 10 it becomes the check digit; don?t confuse this with the next higher multiple of 10. "

        Dim checkDigit As String = String.Empty


        If Not String.IsNullOrEmpty(UPCWithoutCheckDigit) Then
            UPCWithoutCheckDigit = UPCWithoutCheckDigit.Trim
            If Not UPCWithoutCheckDigit.All(Function(ch As Char) ch >= "0"c AndAlso ch <= "9"c) Then
                Return checkDigit
            End If
            Dim finalResult As Short = 0
            Dim bulkSum As Short = 0
            Dim checkDigit10 As Byte = 0

            Dim fromRight As Boolean = False

            'MUST BE IN PAIRS OF "1 pair" so even starting from the left gives the same results as starting from the right
            'Even amount, starting from left
            If UPCWithoutCheckDigit.Length Mod 2 = 0 Then 'false if there are an odd number of digits

                fromRight = False

            Else

                fromRight = True

            End If


            ' The counter is a Byte, so input longer than 256 characters overflows here. Input
            ' with any character that is not a digit, inner spaces included, returned String.Empty
            ' above. Only the ends are trimmed.
            For c As Byte = 0 To CByte(UPCWithoutCheckDigit.Length - 1)

                If fromRight Then
                    If c Mod 2 = 0 Then 'Multiply the first right hand number by 3, even counter from right hand end

                        bulkSum += (Convert.ToByte((UPCWithoutCheckDigit).Substring(c, 1)) * 3)
                    Else
                        bulkSum += Convert.ToByte((UPCWithoutCheckDigit).Substring(c, 1))
                    End If
                Else

                    'Ignore the first digit if 16, otherwise the total will be off
                    If Not (UPCWithoutCheckDigit.Length = 16 And c = 0) Then
                        If c Mod 2 = 0 Then 'Add the first left hand number as is, even counter from left hand end
                            bulkSum += Convert.ToByte((UPCWithoutCheckDigit).Substring(c, 1))

                        Else
                            bulkSum += (Convert.ToByte((UPCWithoutCheckDigit).Substring(c, 1)) * 3)
                        End If
                    End If
                End If

            Next

            finalResult = bulkSum

            ' When the sum is already a multiple of ten the loop does not run and the check digit
            ' is 0, not 10.
            While Not finalResult Mod 10 = 0 'Move until it hits a "next higher multiple of 10".
                finalResult += 1
            End While

            'The check digit is the next higher multiple of 10 minus the sum (finalresult - bulksum)
            checkDigit10 = CType(finalResult - bulkSum, Byte)
            If checkDigit10 < 10 Then
                checkDigit = checkDigit10.ToString
            End If

        End If

        Return checkDigit

    End Function

#End Region

#Region "PricingExistsForAllPeerGroups()"
    ''' <summary>
    ''' Validates that a price entry exists for all active PeerGroups
    ''' </summary>
    ''' <returns>True if price is entered for all peer groups, otherwise false</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 4/23/2009    Created
    ''' </history>
    Public Function PricingExistsForAllPeerGroups() As Boolean
        Dim RetVal As Boolean = True

        ' A shorter list cannot cover every peer group. An equal or longer one is still checked
        ' group by group, since duplicates can pad the count. An empty cPeerGroupList gives True.
        If Me.cDetailProductPeerGroupList.Count < Me.cPeerGroupList.Count Then
            RetVal = False
        Else
            For Each cPeerGroup As cPeerGroup In Me.cPeerGroupList
                Dim found As Boolean = False
                For Each cDPPeerGroup As cDetailProductPeerGroup In Me.cDetailProductPeerGroupList
                    ' Rows are matched on PG_ID against the peer group ID. Dates and MostRecent
                    ' are not considered.
                    If cDPPeerGroup.PG_ID = cPeerGroup.ID Then
                        found = True
                        Exit For
                    End If
                Next

                If Not found Then
                    RetVal = False
                    Exit For
                End If
            Next
        End If

        Return RetVal
    End Function
#End Region

#Region "UPCAtoUPCE Static function to convert UPCA to UPCE"
    ''' <summary>
    ''' To convert UPCA method to UPCE type
    ''' </summary>
    ''' <param name="UPCA">UPCA code</param>
    ''' <returns>Return a string code of UPCE type</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 1/9/2007    Created
    ''' </history>
    Public Shared Function UPCAtoUPCE(ByVal UPCA As String) As String
        ' Only 12-character codes that start with "0" and have "00" at positions 6-7 can compress.
        ' Anything else returns String.Empty. The result is the 6 payload digits plus the original
        ' check digit, without the number system digit.
        Dim UPCE As String = String.Empty
        'Convert UPCA to UPCE
        If UPCA.Length = 12 AndAlso (UPCA.Substring(0, 1) = "0" And UPCA.Substring(6, 2) = "00") Then
            Dim CheckDigit As String = UPCA.Substring(11, 1)
            ' Select Case True takes the first matching pattern, so the order of these cases
            ' decides the output when several match. Example: "012000003455" matches the first
            ' case and gives "1234505", the reverse of UPCEtoUPCA.
            Select Case True
                Case UPCA.Substring(3, 3) = "000" OrElse UPCA.Substring(3, 3) = "100" OrElse UPCA.Substring(3, 3) = "200"
                    UPCE = UPCA.Substring(1, 2) & UPCA.Substring(8, 3) & UPCA.Substring(3, 1) & CheckDigit
                Case UPCA.Substring(4, 2) = "00" And UPCA.Substring(8, 1) = "0"
                    UPCE = UPCA.Substring(1, 3) & UPCA.Substring(9, 2) & "3" & CheckDigit
                Case UPCA.Substring(5, 1) = "0" And UPCA.Substring(8, 2) = "00"
                    UPCE = UPCA.Substring(1, 4) & UPCA.Substring(10, 1) & "4" & CheckDigit
                ' These are single-character string comparisons, which order the digits the same
                ' way as their numeric values.
                Case (UPCA.Substring(10, 1) >= "5" And UPCA.Substring(10, 1) <= "9") And UPCA.Substring(8, 2) = "00"
                    UPCE = UPCA.Substring(1, 5) & UPCA.Substring(10, 1) & CheckDigit
            End Select
        End If

        'Return Code
        Return UPCE
    End Function

#End Region

#Region "UPCEtoUPCA Static function to convert UPCE to 12 digit UPCA"
    ''' <summary>
    ''' To convert UPCE to UPCA type
    ''' </summary>
    ''' <param name="UPCE">UPCE code</param>
    ''' <returns>Return a string code of UPCA type</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 10/18/2007    Created
    ''' </history>
    Public Shared Function UPCEtoUPCA(ByVal UPCE As String) As String
        ' Accepts 6 payload digits, optionally followed by a check digit that is carried over
        ' unchanged. The number system digit is always "0". Example: "1234505" has last payload
        ' digit 0, so the manufacturer is "12000" and the product is "00345", giving
        ' "012000003455".
        Dim UPCA As String = String.Empty
        'Convert UPCE to UPCA
        If UPCE.Length = 6 Or UPCE.Length = 7 Then

            'Sequence
            Dim s2 As String = UPCE.Substring(0, 1)
            Dim s3 As String = UPCE.Substring(1, 1)
            Dim s4 As String = UPCE.Substring(2, 1)
            Dim s5 As String = UPCE.Substring(3, 1)
            Dim s6 As String = UPCE.Substring(4, 1)
            Dim s7 As String = UPCE.Substring(5, 1)
            Dim CheckDigit As String = String.Empty
            If UPCE.Length = 7 Then
                CheckDigit = UPCE.Substring(6, 1)
            End If

            Dim s1 As String = "0"
            Dim sManufacturer As String = String.Empty
            Dim sProduct As String = String.Empty

            ' If the sixth character is not a digit, manufacturer and product stay empty, and the
            ' result is just "0" plus any check digit.
            Select Case s7
                Case "0", "1", "2"
                    sManufacturer = s2 & s3 & s7 & "00"
                    sProduct = "00" & s4 & s5 & s6
                Case "3"
                    sManufacturer = s2 & s3 & s4 & "00"
                    sProduct = "000" & s5 & s6
                Case "4"
                    sManufacturer = s2 & s3 & s4 & s5 & "0"
                    sProduct = "0000" & s6
                Case "5", "6", "7", "8", "9"
                    sManufacturer = s2 & s3 & s4 & s5 & s6
                    sProduct = "0000" & s7
            End Select

            UPCA = s1 & sManufacturer & sProduct & CheckDigit

        End If

        'Return Code
        Return UPCA
    End Function

#End Region

#Region "Constructors"
    Public Sub New()

        MyBase.New()

    End Sub
#End Region

#Region "Properties"

#Region "ID property"
    Private _ID As Guid
    Public Overridable Property ID() As Guid
        Get
            Return _ID
        End Get
        Set(ByVal Value As Guid)
            _ID = Value
        End Set
    End Property
#End Region

#Region "PCon_ID property"
    Private _PCon_ID As Guid
    Public Overridable Property PCon_ID() As Guid
        Get
            Return _PCon_ID
        End Get
        Set(ByVal Value As Guid)
            _PCon_ID = Value
        End Set
    End Property
#End Region

#Region "Description property"
    Private _Description As String
    Public Overridable Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal Value As String)
            _Description = Value
        End Set
    End Property
#End Region

#Region "UPC property"
    Private _UPC As String
    Public Overridable Property UPC() As String
        Get
            Return _UPC
        End Get
        Set(ByVal Value As String)
            _UPC = Value
        End Set
    End Property
#End Region

#Region "StoredUPC property"
    Private _StoredUPC As String
    ''' <summary>
    ''' The stored UPC. This is computed in the entity before saving to the database.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Property StoredUPC() As String
        Get
            Return _StoredUPC
        End Get
        Set(ByVal Value As String)
            _StoredUPC = Value
        End Set
    End Property
#End Region

#Region "TypeCd property"
    Private _TypeCd As String
    Public Overridable Property TypeCd() As String
        Get
            Return _TypeCd
        End Get
        Set(ByVal Value As String)
            _TypeCd = Value
        End Set
    End Property
#End Region

#Region "UnitofMeasureCd property"
    Private _UnitofMeasureCd As String
    Public Overridable Property UnitofMeasureCd() As String
        Get
            Return _UnitofMeasureCd
        End Get
        Set(ByVal Value As String)
            _UnitofMeasureCd = Value
        End Set
    End Property
#End Region

#Region "PackageSize property"
    Private _PackageSize As System.Nullable(Of Decimal)
    Public Overridable Property PackageSize() As System.Nullable(Of Decimal)
        Get
            Return _PackageSize
        End Get
        Set(ByVal Value As System.Nullable(Of Decimal))
            _PackageSize = Value
        End Set
    End Property
#End Region

#Region "BenefitQty property"
    Private _BenefitQty As System.Nullable(Of Decimal)
    Public Overridable Property BenefitQty() As System.Nullable(Of Decimal)
        Get
            Return _BenefitQty
        End Get
        Set(ByVal Value As System.Nullable(Of Decimal))
            _BenefitQty = Value
        End Set
    End Property
#End Region

#Region "BenefitDescription property"
    Private _BenefitDescription As String
    Public Overridable Property BenefitDescription() As String
        Get
            Return _BenefitDescription
        End Get
        Set(ByVal Value As String)
            _BenefitDescription = Value
        End Set
    End Property
#End Region

#Region "Quantity property"
    Private _Quantity As System.Nullable(Of Decimal)
    Public Overridable Property Quantity() As System.Nullable(Of Decimal)
        Get
            Return _Quantity
        End Get
        Set(ByVal Value As System.Nullable(Of Decimal))
            _Quantity = Value
        End Set
    End Property
#End Region

#Region "ExcludeIn property"
    Private _ExcludeIn As System.Nullable(Of Boolean)
    Public Overridable Property ExcludeIn() As System.Nullable(Of Boolean)
        Get
            Return _ExcludeIn
        End Get
        Set(ByVal Value As System.Nullable(Of Boolean))
            _ExcludeIn = Value
        End Set
    End Property
#End Region

#Region "GenericIn property"
    Private _GenericIn As Boolean
    Public Overridable Property GenericIn() As Boolean
        Get
            Return _GenericIn
        End Get
        Set(ByVal Value As Boolean)
            _GenericIn = Value
        End Set
    End Property
#End Region

#Region "Man_ID property"
    Private _Man_ID As System.Nullable(Of Guid)
    Public Overridable Property Man_ID() As System.Nullable(Of Guid)
        Get
            Return _Man_ID
        End Get
        Set(ByVal Value As System.Nullable(Of Guid))
            _Man_ID = Value
        End Set
    End Property
#End Region

#Region "InsertStfpID property"
    Private _InsertStfpID As Guid
    Public Overridable Property InsertStfpID() As Guid
        Get
            Return _InsertStfpID
        End Get
        Set(ByVal Value As Guid)
            _InsertStfpID = Value
        End Set
    End Property
#End Region

#Region "InsertDt property"
    Private _InsertDt As Date
    Public Overridable Property InsertDt() As Date
        Get
            Return _InsertDt
        End Get
        Set(ByVal Value As Date)
            _InsertDt = Value
        End Set
    End Property
#End Region

#Region "ModifyStfpID property"
    Private _ModifyStfpID As Guid
    Public Overridable Property ModifyStfpID() As Guid
        Get
            Return _ModifyStfpID
        End Get
        Set(ByVal Value As Guid)
            _ModifyStfpID = Value
        End Set
    End Property
#End Region

#Region "ModifyDt property"
    Private _ModifyDt As Date
    Public Overridable Property ModifyDt() As Date
        Get
            Return _ModifyDt
        End Get
        Set(ByVal Value As Date)
            _ModifyDt = Value
        End Set
    End Property
#End Region

#Region "HidePricesFromVendorIn property"
    Private _HidePricesFromVendorIn As Boolean
    Public Overridable Property HidePricesFromVendorIn() As Boolean
        Get
            Return _HidePricesFromVendorIn
        End Get
        Set(ByVal Value As Boolean)
            _HidePricesFromVendorIn = Value
        End Set
    End Property
#End Region

#Region "EffectiveDt property"
    Private _EffectiveDt As DateTimeOffset
    Public Overridable Property EffectiveDt() As DateTimeOffset
        Get
            Return _EffectiveDt
        End Get
        Set(ByVal Value As DateTimeOffset)
            _EffectiveDt = Value
        End Set
    End Property
#End Region

#Region "EffectiveDtAsSaved property"
    Private _EffectiveDtAsSaved As DateTimeOffset
    Public Overridable Property EffectiveDtAsSaved() As DateTimeOffset
        Get
            Return _EffectiveDtAsSaved
        End Get
        Set(ByVal Value As DateTimeOffset)
            _EffectiveDtAsSaved = Value
        End Set
    End Property
#End Region

#Region "EffectiveDtDate property"
    Private _EffectiveDtDate As Date
    Public Overridable Property EffectiveDtDate() As Date
        Get
            Return _EffectiveDtDate
        End Get
        Set(ByVal Value As Date)
            _EffectiveDtDate = Value
        End Set
    End Property
#End Region

#Region "EndDt property"
    Private _EndDt As DateTimeOffset
    Public Overridable Property EndDt() As DateTimeOffset
        Get
            Return _EndDt
        End Get
        Set(ByVal Value As DateTimeOffset)
            _EndDt = Value
        End Set
    End Property
#End Region

#Region "EndDtAsSaved property"
    Private _EndDtAsSaved As DateTimeOffset
    Public Overridable Property EndDtAsSaved() As DateTimeOffset
        Get
            Return _EndDtAsSaved
        End Get
        Set(ByVal Value As DateTimeOffset)
            _EndDtAsSaved = Value
        End Set
    End Property
#End Region

#Region "EndDtDate property"
    Private _EndDtDate As Date
    Public Overridable Property EndDtDate() As Date
        Get
            Return _EndDtDate
        End Get
        Set(ByVal Value As Date)
            _EndDtDate = Value
        End Set
    End Property
#End Region

#Region "SentIn property"
    Private _SentIn As Boolean
    Public Overridable Property SentIn() As Boolean
        Get
            Return _SentIn
        End Get
        Set(ByVal Value As Boolean)
            _SentIn = Value
        End Set
    End Property
#End Region

#Region "SentDtTm property"
    Private _SentDtTm As System.Nullable(Of DateTimeOffset)
    Public Overridable Property SentDtTm() As System.Nullable(Of DateTimeOffset)
        Get
            Return _SentDtTm
        End Get
        Set(ByVal Value As System.Nullable(Of DateTimeOffset))
            _SentDtTm = Value
        End Set
    End Property
#End Region

#Region "SentDtTmAsSaved property"
    Private _SentDtTmAsSaved As System.Nullable(Of DateTimeOffset)
    Public Overridable Property SentDtTmAsSaved() As System.Nullable(Of DateTimeOffset)
        Get
            Return _SentDtTmAsSaved
        End Get
        Set(ByVal Value As System.Nullable(Of DateTimeOffset))
            _SentDtTmAsSaved = Value
        End Set
    End Property
#End Region

#Region "SentDtTmDate property"
    Private _SentDtTmDate As System.Nullable(Of Date)
    Public Overridable Property SentDtTmDate() As System.Nullable(Of Date)
        Get
            Return _SentDtTmDate
        End Get
        Set(ByVal Value As System.Nullable(Of Date))
            _SentDtTmDate = Value
        End Set
    End Property

#End Region

#Region "cDetailProductPeerGroupList property"
    Private _cDetailProductPeerGroupList As ClientList(Of cDetailProductPeerGroup) = New ClientList(Of cDetailProductPeerGroup)
    Public Overridable Property cDetailProductPeerGroupList() As ClientList(Of cDetailProductPeerGroup)
        Get
            Return _cDetailProductPeerGroupList
        End Get
        Set(ByVal Value As ClientList(Of cDetailProductPeerGroup))
            _cDetailProductPeerGroupList = Value
        End Set
    End Property
#End Region

#Region "cDetailProductPeerGroupDeletedList property"
    Private _cDetailProductPeerGroupDeletedList As ClientList(Of cDetailProductPeerGroup) = New ClientList(Of cDetailProductPeerGroup)
    Public Overridable Property cDetailProductPeerGroupDeletedList() As ClientList(Of cDetailProductPeerGroup)
        Get
            Return _cDetailProductPeerGroupDeletedList
        End Get
        Set(ByVal Value As ClientList(Of cDetailProductPeerGroup))
            _cDetailProductPeerGroupDeletedList = Value
        End Set
    End Property
#End Region

#Region "cDetailProductAPLTypeList property"
    Private _cDetailProductAPLTypeList As ClientList(Of cDetailProductAPLType) = New ClientList(Of cDetailProductAPLType)
    Public Overridable Property cDetailProductAPLTypeList() As ClientList(Of cDetailProductAPLType)
        Get
            Return _cDetailProductAPLTypeList
        End Get
        Set(ByVal Value As ClientList(Of cDetailProductAPLType))
            _cDetailProductAPLTypeList = Value
        End Set
    End Property
#End Region

#Region "cDetailProductAPLTypeDeletedList property"
    Private _cDetailProductAPLTypeDeletedList As ClientList(Of cDetailProductAPLType) = New ClientList(Of cDetailProductAPLType)
    Public Overridable Property cDetailProductAPLTypeDeletedList() As ClientList(Of cDetailProductAPLType)
        Get
            Return _cDetailProductAPLTypeDeletedList
        End Get
        Set(ByVal Value As ClientList(Of cDetailProductAPLType))
            _cDetailProductAPLTypeDeletedList = Value
        End Set
    End Property
#End Region

#End Region

#Region "CheckIfSaveNeeded To determine save is needed for cDetailProduct or any of it's children"
    Public Overridable Function CheckIfSaveNeeded() As Boolean

        ' Stops at the first child that needs saving. Any pending deletion also counts as a
        ' change.
        Dim blnResult As Boolean = Me.isNew OrElse Me.isChanged

        If Not blnResult Then
            For Each item As cDetailProductPeerGroup In Me._cDetailProductPeerGroupList
                blnResult = item.CheckIfSaveNeeded()
                If blnResult Then
                    Exit For
                End If
            Next item
        End If
        blnResult = blnResult OrElse Me._cDetailProductPeerGroupDeletedList.Count > 0

        If Not blnResult Then
            For Each item As cDetailProductAPLType In Me._cDetailProductAPLTypeList
                blnResult = item.CheckIfSaveNeeded()
                If blnResult Then
                    Exit For
                End If
            Next item
        End If
        blnResult = blnResult OrElse Me._cDetailProductAPLTypeDeletedList.Count > 0

        Return blnResult
    End Function
#End Region

#Region "RemoveUnchanged To remove any unchanged and not new (saved no changed) children and to house keeping any left new and deleted."
    Public Overridable Function RemoveUnchanged() As Boolean

        ' Returns True only when this object is unchanged and every child list ends up empty.
        Dim blnResult As Boolean = Not (Me.isNew OrElse Me.isChanged)

        Dim indexLcl As Integer = 0
        While indexLcl <= Me._cDetailProductPeerGroupList.Count - 1

            ' The index advances only when an item is kept, because RemoveAt shifts the later
            ' items down.
            If Me._cDetailProductPeerGroupList.Item(indexLcl).RemoveUnchanged Then
                Dim item As cDetailProductPeerGroup = Me._cDetailProductPeerGroupList.Item(indexLcl)
                Me._cDetailProductPeerGroupList.RemoveAt(indexLcl)
                item.Dispose()
            Else
                indexLcl += 1
                blnResult = False
            End If

        End While

        indexLcl = 0
        While indexLcl <= Me._cDetailProductPeerGroupDeletedList.Count - 1

            ' Deleted rows that were never saved are dropped, since there is nothing to delete for
            ' them. Saved ones are kept for deletion.
            If Me._cDetailProductPeerGroupDeletedList.Item(indexLcl).isNew Then
                Dim item As cDetailProductPeerGroup = Me._cDetailProductPeerGroupDeletedList.Item(indexLcl)
                Me._cDetailProductPeerGroupDeletedList.RemoveAt(indexLcl)
                item.Dispose()
            Else
                indexLcl += 1
                blnResult = False
            End If

        End While

        indexLcl = 0
        While indexLcl <= Me._cDetailProductAPLTypeList.Count - 1

            If Me._cDetailProductAPLTypeList.Item(indexLcl).RemoveUnchanged Then
                Dim item As cDetailProductAPLType = Me._cDetailProductAPLTypeList.Item(indexLcl)
                Me._cDetailProductAPLTypeList.RemoveAt(indexLcl)
                item.Dispose()
            Else
                indexLcl += 1
                blnResult = False
            End If

        End While


        indexLcl = 0
        While indexLcl <= Me._cDetailProductAPLTypeDeletedList.Count - 1

            If Me._cDetailProductAPLTypeDeletedList.Item(indexLcl).isNew Then
                Dim item As cDetailProductAPLType = Me._cDetailProductAPLTypeDeletedList.Item(indexLcl)
                Me._cDetailProductAPLTypeDeletedList.RemoveAt(indexLcl)
                item.Dispose()
            Else
                indexLcl += 1
                blnResult = False
            End If

        End While


        Return blnResult

    End Function
#End Region

#Region "Internal function to return a clone of itself for Detail Product Copy"

    ''' <summary>
    ''' The clone keeps the same ID, and the peer group and APL type children are cloned through
    ''' their own CloneMe. CatNr, SubCatNr, EBTState, OnlineEBT, CashValueVoucherIn, APLTypeIsUsed,
    ''' FormulaIn, the filtered and peer group lists, and the deleted lists are not copied.
    ''' </summary>
    Public Overridable Function CloneMe() As cDetailProduct
        Dim clone As New cDetailProduct
        With clone
            'Properties
            .ID = Me._ID
            .PCon_ID = Me._PCon_ID
            .Description = Me._Description
            .UPC = Me._UPC
            .StoredUPC = Me._StoredUPC
            .TypeCd = Me._TypeCd
            .UnitofMeasureCd = Me._UnitofMeasureCd
            .PackageSize = Me._PackageSize
            .BenefitQty = Me._BenefitQty
            .BenefitDescription = Me._BenefitDescription
            .Quantity = Me._Quantity
            .ExcludeIn = Me._ExcludeIn
            .GenericIn = Me._GenericIn
            .Man_ID = Me._Man_ID
            .InsertStfpID = Me._InsertStfpID
            .InsertDt = Me._InsertDt
            .ModifyStfpID = Me._ModifyStfpID
            .ModifyDt = Me._ModifyDt
            .HidePricesFromVendorIn = Me._HidePricesFromVendorIn
            .EffectiveDt = Me._EffectiveDt
            .EffectiveDtAsSaved = Me._EffectiveDtAsSaved
            .EffectiveDtDate = Me._EffectiveDtDate
            .EndDt = Me._EndDt
            .EndDtAsSaved = Me._EndDtAsSaved
            .EndDtDate = Me._EndDtDate
            .SentIn = Me._SentIn
            .SentDtTm = Me._SentDtTm
            .SentDtTmAsSaved = Me._SentDtTmAsSaved
            .SentDtTmDate = Me._SentDtTmDate

            'Children
            For Each cDPPG In Me._cDetailProductPeerGroupList
                .cDetailProductPeerGroupList.Add(cDPPG.CloneMe)
            Next

            'Copy the APL Type Information
            'Children
            For Each cDPAPLType In Me._cDetailProductAPLTypeList
                .cDetailProductAPLTypeList.Add(cDPAPLType.CloneMe)
            Next
        End With
        Return clone
    End Function

#End Region

End Class
End Namespace
