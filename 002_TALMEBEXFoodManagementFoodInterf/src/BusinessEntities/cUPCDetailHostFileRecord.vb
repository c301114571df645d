' Holds the data for one detail product record of the host interface, with its fixed record ID and
' message type, together with the pricing records that belong to it. Text fields are padded or
' zero-filled as they are set. Numeric, date and flag values are kept as nullables and turned into
' fixed-format text only by the matching ...String read-only properties, which return an empty
' string when the value is unset. A shared counter supplies running sequence numbers across all
' instances; InitiateRecSequenceNumber resets it and the increment members advance it. This class
' never copies the counter into RecordSeqID itself, so callers assign that.
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports System
Imports System.Text
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports System.Collections.Generic

Namespace BusinessEntities
    Public Class cUPCDetailHostFileRecord
        Inherits cWICBusinessObject
#Region " Constructor "
        Public Sub New()
        End Sub
#End Region

#Region " Properties "
        'Purpose:   INTERFACE - Detail Product I/F
#Region " Category "
        Property CtgBroadBandIn() As Char
            Get
                Return _CtgBroadBandIn
            End Get
            Set(ByVal value As Char)
                _CtgBroadBandIn = value
            End Set
        End Property
        Property CtgDesc() As String
            Get
                Return _CtgDesc
            End Get
            Set(ByVal InCtgDesc As String)
                ' Space-pads to 50 characters, so Nothing becomes 50 spaces. Text over 50
                ' characters makes the append count negative, so StringBuilder throws
                ' ArgumentOutOfRangeException. UPCDesc, SubctgDesc, SubctgBroadBandDesc and
                ' BenefitDesc follow the same rule.
                Dim strCtgDesc As StringBuilder = New StringBuilder(InCtgDesc)
                strCtgDesc.Append(" "c, DESC_LENGTH - strCtgDesc.Length)
                _CtgDesc = strCtgDesc.ToString
            End Set
        End Property
        Property CtgNumber() As Byte?
            Get
                Return _CtgNumber
            End Get
            Set(ByVal InCtgNumber As Byte?)
                _CtgNumber = InCtgNumber
            End Set
        End Property
        ''' <summary>
        ''' Writes two-digit zero-filled text, so 4 gives "04", while values of 100 or more keep
        ''' three digits. An unset category number yields an empty string rather than a padded
        ''' blank.
        ''' </summary>
        ReadOnly Property CtgNumberString() As String
            Get
                If _CtgNumber.HasValue Then
                    Return _CtgNumber.Value.ToString("00")
                Else
                    Return String.Empty
                End If
            End Get
        End Property
        Property CtgShortDesc() As String
            Get
                Return _CtgShortDesc
            End Get
            Set(ByVal value As String)
                ' The short category description is padded to 20 characters, not 50, so anything
                ' longer than 20 characters throws.
                Dim strCtgShortDesc As StringBuilder = New StringBuilder(value)
                strCtgShortDesc.Append(" "c, CAT_DESC_LENGTH - strCtgShortDesc.Length)
                _CtgShortDesc = strCtgShortDesc.ToString
            End Set
        End Property
#End Region
#Region " Upc "
        Property UPCDesc() As String
            Get
                Return _UPCDesc
            End Get
            Set(ByVal InDesc As String)
                Dim strDesc As StringBuilder = New StringBuilder(InDesc)
                strDesc.Append(" "c, DESC_LENGTH - strDesc.Length)
                _UPCDesc = strDesc.ToString
            End Set
        End Property
        Property UPCLength() As Byte?
            Get
                Return _UPCLength
            End Get
            Set(ByVal InUPCLength As Byte?)
                _UPCLength = InUPCLength
            End Set
        End Property
        ReadOnly Property UPCLengthString() As String
            Get
                ' Uses the same two-digit rule and the same empty result for an unset value as the
                ' category number.
                If _UPCLength.HasValue Then
                    Return _UPCLength.Value.ToString("00")
                Else
                    Return String.Empty
                End If
            End Get
        End Property
        Property UPCNumber() As String
            Get
                Return _UPCNumber
            End Get
            Set(ByVal InUPCNumber As String)
                ' Left-pads UPCs with zeros to 17 digits, so "12345" becomes twelve zeros followed
                ' by "12345". Nothing throws NullReferenceException at Length. More than 17
                ' characters makes the zero count negative, which StringBuilder rejects.
                Dim strUPCNum As StringBuilder = New StringBuilder
                strUPCNum.Append("0"c, UPC_LENGTH - InUPCNumber.Length)
                strUPCNum.Append(InUPCNumber)
                _UPCNumber = strUPCNum.ToString
            End Set
        End Property
#End Region
#Region " Pricing "


        ''' <summary>
        ''' Stores the value exactly as given, with no padding or length check.
        ''' </summary>
        Property PriceType() As String
            Get
                Return _PriceType
            End Get
            Set(ByVal InPriceType As String)
                _PriceType = InPriceType
            End Set
        End Property
#End Region
#Region " SubCategory "
        Property SubctgDesc() As String
            Get
                Return _SubctgDesc
            End Get
            Set(ByVal InSubctgDesc As String)
                Dim strSubctgDesc As StringBuilder = New StringBuilder(InSubctgDesc)
                strSubctgDesc.Append(" "c, DESC_LENGTH - strSubctgDesc.Length)
                _SubctgDesc = strSubctgDesc.ToString
            End Set
        End Property
        Property SubctgNumber() As Short?
            Get
                Return _SubctgNumber
            End Get
            Set(ByVal InSubctgNumber As Short?)
                _SubctgNumber = InSubctgNumber
            End Set
        End Property
        ReadOnly Property SubctgNumberString() As String
            Get
                If _SubctgNumber.HasValue Then
                    ' Writes three-digit zero-filled text, so 12 gives "012".
                    Return _SubctgNumber.Value.ToString("000")
                Else
                    Return String.Empty
                End If
            End Get
        End Property
        Property SubctgShortDesc() As String
            Get
                Return _SubCtgShortDesc
            End Get
            Set(ByVal value As String)
                ' Short subcategory descriptions are padded to 24 characters, and
                ' SubctgBroadBandShortDesc uses the same width.
                Dim _shortDesc As StringBuilder = New StringBuilder(value)
                _shortDesc.Append(" "c, SHORT_DESC_LENGTH - _shortDesc.Length)
                _SubCtgShortDesc = _shortDesc.ToString
            End Set
        End Property


#End Region
#Region " SubCategory BROADBand"
        Property SubCtgBroadBandEffectiveDate() As String
            Get
                Return _SubCtgBroadBandEffectiveDate
            End Get
            Set(ByVal value As String)
                ' A string that IsDate accepts is reparsed with CDate, which follows the current
                ' culture, and rewritten as yyyyMMdd. Anything else, including an empty string or
                ' Nothing, is kept as text padded with spaces to 8 characters. An empty input
                ' therefore becomes eight spaces, and a non-date longer than 8 characters throws.
                If IsDate(value) Then
                    _SubCtgBroadBandEffectiveDate = CDate(value).ToString("yyyyMMdd")
                Else
                    Dim _shortDesc As StringBuilder = New StringBuilder(value)
                    _shortDesc.Append(" "c, DATE_LENGTH - _shortDesc.Length)
                    _SubCtgBroadBandEffectiveDate = _shortDesc.ToString
                End If
            End Set
        End Property

        Property SubCtgBroadBandEndDate() As String
            Get
                Return _SubCtgBroadBandEndDate
            End Get
            Set(ByVal value As String)
                ' Follows the same date-or-padded-text rule as SubCtgBroadBandEffectiveDate.
                If IsDate(value) Then
                    _SubCtgBroadBandEndDate = CDate(value).ToString("yyyyMMdd")
                Else
                    Dim _shortDesc As StringBuilder = New StringBuilder(value)
                    _shortDesc.Append(" "c, DATE_LENGTH - _shortDesc.Length)
                    _SubCtgBroadBandEndDate = _shortDesc.ToString
                End If
            End Set
        End Property

        Property SubctgBroadBandDesc() As String
            Get
                Return _SubCtgBroadBandLongDesc
            End Get
            Set(ByVal InSubctgDesc As String)
                Dim strSubctgDesc As StringBuilder = New StringBuilder(InSubctgDesc)
                strSubctgDesc.Append(" "c, DESC_LENGTH - strSubctgDesc.Length)
                _SubCtgBroadBandLongDesc = strSubctgDesc.ToString
            End Set
        End Property

        Property SubctgBroadBandShortDesc() As String
            Get
                Return _SubCtgBroadBandShortDesc
            End Get
            Set(ByVal value As String)
                Dim _shortDesc As StringBuilder = New StringBuilder(value)
                _shortDesc.Append(" "c, SHORT_DESC_LENGTH - _shortDesc.Length)
                _SubCtgBroadBandShortDesc = _shortDesc.ToString
            End Set
        End Property
#End Region
#Region " Category BroadBandEfctDate "

        Property CtgEffectiveDate() As Date?
            Get
                Return _CtgEffectiveDate
            End Get
            Set(ByVal value As Date?)
                _CtgEffectiveDate = value
            End Set
        End Property

        ReadOnly Property CtgEffectiveDateString() As String
            Get
                ' Writes eight digits in year, month, day order, or an empty string when unset.
                ' Every other ...DateString property here follows the same rule.
                If _CtgEffectiveDate.HasValue Then
                    Return _CtgEffectiveDate.Value.ToString("yyyyMMdd")
                Else
                    Return String.Empty
                End If
            End Get
        End Property

        Property CtgEndDate() As Date?
            Get
                Return _CtgEndDate
            End Get
            Set(ByVal value As Date?)
                _CtgEndDate = value
            End Set
        End Property

        ReadOnly Property CtgEndDateString() As String
            Get
                If _CtgEndDate.HasValue Then
                    Return _CtgEndDate.Value.ToString("yyyyMMdd")
                Else
                    Return String.Empty
                End If
            End Get
        End Property

#End Region
#Region " SubCategory BroadBandEffectiveDate "
        ReadOnly Property SubCtgEffectiveDateString() As String
            Get
                If _SubCtgEffectiveDate.HasValue Then
                    Return _SubCtgEffectiveDate.Value.ToString("yyyyMMdd")
                Else
                    Return String.Empty
                End If
            End Get
        End Property

        Property SubCtgEffectiveDate() As Date?
            Get
                Return _SubCtgEffectiveDate
            End Get
            Set(ByVal value As Date?)
                _SubCtgEffectiveDate = value
            End Set
        End Property

        Property SubCtgEndDate() As Date?
            Get
                Return _SubCtgEndDate
            End Get
            Set(ByVal value As Date?)
                _SubCtgEndDate = value
            End Set
        End Property

        ReadOnly Property SubCtgEndDateString() As String
            Get
                If _SubCtgEndDate.HasValue Then
                    Return _SubCtgEndDate.Value.ToString("yyyyMMdd")
                Else
                    Return String.Empty
                End If
            End Get
        End Property

#End Region


#Region " other properties "
        ReadOnly Property RecordID() As String
            Get
                Return _RecordID
            End Get
        End Property
        Property RecordSeqID() As Integer?
            Get
                Return _RecordSeqID
            End Get
            Set(ByVal InRecordSeqID As Integer?)
                _RecordSeqID = InRecordSeqID
            End Set
        End Property
        ReadOnly Property RecordSeqIDString() As String
            Get
                If _RecordSeqID.HasValue Then
                    Return _RecordSeqID.Value.ToString("000000")
                Else
                    Return String.Empty
                End If
            End Get
        End Property
        ReadOnly Property MessageType() As String
            Get
                Return _MessageType
            End Get
        End Property
        Property UPCUnitOfMeasure() As String
            Get
                Return _UPCUnitOfMeasure
            End Get
            Set(ByVal InUPCUnitOfMeasure As String)
                Dim strUPCUnitOfMeasure As StringBuilder = New StringBuilder(InUPCUnitOfMeasure)
                ' Cuts input longer than 10 characters to its first 10 before padding, so
                ' "KILOGRAMSXX" keeps "KILOGRAMSX". Long text therefore does not throw here,
                ' unlike the other padded fields.
                If strUPCUnitOfMeasure.Length > UOM_LENGTH Then strUPCUnitOfMeasure.Remove(UOM_LENGTH, strUPCUnitOfMeasure.Length - UOM_LENGTH)
                strUPCUnitOfMeasure.Append(" "c, UOM_LENGTH - strUPCUnitOfMeasure.Length)
                _UPCUnitOfMeasure = strUPCUnitOfMeasure.ToString
            End Set
        End Property
        Property PackageSize() As Decimal?
            Get
                Return _PackageSize
            End Get
            Set(ByVal InPackageSize As Decimal?)
                ' Stores the value already multiplied by 100; VB lifts the multiplication, so
                ' Nothing stays Nothing. The getter returns the scaled value, so setting 1.5 makes
                ' it return 150. Copying PackageSize from one record to another through this
                ' property therefore multiplies it by 100 a second time.
                _PackageSize = InPackageSize * 100
            End Set
        End Property
        ReadOnly Property PackageSizeString() As String
            Get
                If _PackageSize.HasValue Then
                    ' Writes at least five digits with no decimal point, so a stored 150 gives
                    ' "00150". Any fraction left after scaling, as from 1.005, is rounded by the
                    ' format.
                    Return _PackageSize.Value.ToString("00000")
                Else
                    Return String.Empty
                End If
            End Get
        End Property
        Property BenefitQty() As Decimal?
            Get
                Return _BenefitQty
            End Get
            Set(ByVal InBenefitQty As Decimal?)
                ' Scales the same way as PackageSize: 2.25 is stored as 225, and the getter
                ' returns 225.
                _BenefitQty = InBenefitQty * 100
            End Set
        End Property
        ReadOnly Property BenefitQtyString() As String
            Get
                If _BenefitQty.HasValue Then
                    Return _BenefitQty.Value.ToString("00000")
                Else
                    Return String.Empty
                End If
            End Get
        End Property
        Property BenefitDesc() As String
            Get
                Return _BenefitDesc
            End Get
            Set(ByVal InBenefitDesc As String)
                Dim strBenefitDesc As StringBuilder = New StringBuilder(InBenefitDesc)
                strBenefitDesc.Append(" "c, DESC_LENGTH - strBenefitDesc.Length)
                _BenefitDesc = strBenefitDesc.ToString
            End Set
        End Property
        Property EffectiveDate() As Date?
            Get
                Return _EffectiveDate
            End Get
            Set(ByVal InEffectiveDate As Date?)
                _EffectiveDate = InEffectiveDate
            End Set
        End Property
        ReadOnly Property EffectiveDateString() As String
            Get
                If _EffectiveDate.HasValue Then
                    Return _EffectiveDate.Value.ToString("yyyyMMdd")
                Else
                    Return String.Empty
                End If
            End Get
        End Property
        Property EndDate() As Date?
            Get
                Return _EndDate
            End Get
            Set(ByVal InEndDate As Date?)
                _EndDate = InEndDate
            End Set
        End Property
        ReadOnly Property EndDateString() As String
            Get
                If _EndDate.HasValue Then
                    Return _EndDate.Value.ToString("yyyyMMdd")
                Else
                    Return String.Empty
                End If
            End Get
        End Property
        Property Generic() As Boolean?
            Get
                Return _Generic
            End Get
            Set(ByVal External_Generic As Boolean?)
                _Generic = External_Generic
            End Set
        End Property
        ReadOnly Property GenericString() As String
            Get
                ' Writes 1 or 0, and an empty string when the value is unset.
                If _Generic.HasValue Then
                    If _Generic.Value Then
                        Return "1"
                    Else
                        Return "0"
                    End If
                Else
                    Return String.Empty
                End If
            End Get
        End Property
        Property PurchaseInd() As Boolean?
            Get
                Return _PurchaseInd
            End Get
            Set(ByVal InPurchaseInd As Boolean?)
                _PurchaseInd = InPurchaseInd
            End Set
        End Property
        ReadOnly Property PurchaseIndString() As String
            Get
                ' Unlike GenericString, an unset purchase indicator is written as 0 rather than
                ' left empty.
                If _PurchaseInd.HasValue Then
                    If _PurchaseInd.Value Then
                        Return "1"
                    Else
                        Return "0"
                    End If
                Else
                    Return "0"
                End If
            End Get
        End Property
#End Region
#Region " Other child list "
        ''' <summary>
        ''' Starts as an empty list created with the record. The setter replaces it, and assigning
        ''' Nothing leaves callers reading Nothing.
        ''' </summary>
        Public Overridable Property cUPCPricingHostFileRecordList() As List(Of cUPCPricingHostFileRecord)
            Get
                Return _cUPCPricingHostFileRecordList
            End Get
            Set(ByVal Value As List(Of cUPCPricingHostFileRecord))
                _cUPCPricingHostFileRecordList = Value
            End Set
        End Property
#End Region
#Region " record sequence number "
        ''' <summary>
        ''' Shared by every instance in the process, so all records built in one run draw from one
        ''' running count until InitiateRecSequenceNumber resets it.
        ''' </summary>
        Private Shared _recordSequenceNumber As Integer
        Public Shared ReadOnly Property RecordSequenceNumber() As Integer
            Get
                Return _recordSequenceNumber
            End Get
        End Property
        Public Shared ReadOnly Property IncrementedRecordSequenceNumber() As Integer
            Get
                ' Increments before returning, so the first read after InitiateRecSequenceNumber
                ' returns 1 and the next returns 2. Even a debugger watch on this property
                ' advances the counter.
                _recordSequenceNumber += 1
                Return _recordSequenceNumber
            End Get
        End Property
        Public Shared Sub InitiateRecSequenceNumber()
            _recordSequenceNumber = 0
        End Sub
        Public Shared Sub IncrementRecSequenceNumber()
            ' Advances the counter without returning it, and RecordSequenceNumber then reads the
            ' new value.
            _recordSequenceNumber += 1
        End Sub
#End Region
#End Region

#Region " Fields "
        ''' <summary>
        ''' The record identifier and message type are fixed values with no setters.
        ''' </summary>
        Private _RecordID As String = "D4"
        Private _RecordSeqID As Integer?
        Private _MessageType As String = "1344"
        Private _UPCNumber As String = String.Empty
        Private _UPCDesc As String = String.Empty
        Private _CtgNumber As Byte?
        Private _CtgShortDesc As String = String.Empty
        Private _CtgDesc As String = String.Empty
        Private _SubCtgShortDesc As String = String.Empty
        Private _SubctgNumber As Short?
        Private _SubctgDesc As String = String.Empty
        Private _UPCUnitOfMeasure As String = String.Empty
        Private _PackageSize As Decimal?
        Private _BenefitQty As Decimal?
        Private _BenefitDesc As String = String.Empty
        Private _PriceType As String = String.Empty
        Private _EffectiveDate As Date?
        Private _EndDate As Date?
        Private _UPCLength As Byte?
        Private _PurchaseInd As Boolean?
        Private _ManualVoucherInd As String = "0"
        Private _Generic As Boolean?
        Private _CtgEffectiveDate As Date?
        Private _CtgEndDate As Date?
        Private _CtgBroadBandIn As Char
        Private _SubCtgEffectiveDate As Date?
        Private _SubCtgEndDate As Date?

        Private _SubCtgBroadBandEffectiveDate As String = String.Empty
        Private _SubCtgBroadBandEndDate As String = String.Empty
        Private _SubCtgBroadBandLongDesc As String = String.Empty
        Private _SubCtgBroadBandShortDesc As String = String.Empty
        Private _cUPCPricingHostFileRecordList As List(Of cUPCPricingHostFileRecord) = New List(Of cUPCPricingHostFileRecord)
        Private Const DEFAULT_END_DATE As String = "29991231"
        Private Const REC_SEQ_LENGTH As Integer = 6
        Private Const UPC_LENGTH As Integer = 17
        Private Const DESC_LENGTH As Integer = 50
        Private Const CAT_DESC_LENGTH As Integer = 20
        Private Const SHORT_DESC_LENGTH As Integer = 24
        Private Const UOM_LENGTH As Integer = 10
        Private Const DATE_LENGTH As Integer = 8
#End Region


    End Class
End Namespace
