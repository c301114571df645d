' Builds one fixed-width record for the host transaction file by turning typed input into padded
' text fields. Callers assign each In property, whose setter formats the value at once and stores
' the text in a private field. The setters space-pad descriptions, zero-pad numbers, scale
' quantities by 100, write dates as yyyyMMdd and map booleans to Y or N. The matching Out property
' returns that stored text, and only the unit of measure is altered on the way out. Clear empties
' every field so one instance can be reused between records.
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports System
Imports System.Text
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities


Namespace BusinessEntities
    Public Class EBTHostFileRecord

#Region " properties "
        'Purpose:   INTERFACE - EBT Host Transaction file
#Region " Input properties "
        'Upc 
        WriteOnly Property InUPCNumber() As String
            Set(ByVal value As String)
                ' Right-pads with spaces to 17 characters, so a 12-character UPC gets 5 trailing
                ' spaces. Nothing gives an empty builder and so 17 spaces. A value over 17
                ' characters makes the append count negative, and StringBuilder.Append throws
                ' ArgumentOutOfRangeException.
                Dim strUPCNumber As StringBuilder = New StringBuilder(value)
                strUPCNumber.Append(" "c, UPC_LENGTH - strUPCNumber.Length)
                _UPCNumber = strUPCNumber.ToString
            End Set
        End Property
        WriteOnly Property InUPCDesc() As String
            Set(ByVal value As String)
                ' Uses the same padding rule as the UPC, to 50 characters. The category,
                ' subcategory and benefit description setters share this width, so input longer
                ' than 50 characters throws.
                Dim strUPCDesc As StringBuilder = New StringBuilder(value)
                strUPCDesc.Append(" "c, DESC_LENGTH - strUPCDesc.Length)
                _UPCDesc = strUPCDesc.ToString
            End Set
        End Property
        'Category
        WriteOnly Property InCtgNumber() As Byte
            Set(ByVal value As Byte)
                ' Writes a two-digit zero-padded number, so 7 becomes "07". Values 100 to 255 keep
                ' all three digits because the 00 pattern only sets a minimum width.
                _CtgNumber = value.ToString("00")
            End Set
        End Property
        WriteOnly Property InCtgDesc() As String
            Set(ByVal value As String)
                Dim strCtgDesc As StringBuilder = New StringBuilder(value)
                strCtgDesc.Append(" "c, DESC_LENGTH - strCtgDesc.Length)
                _CtgDesc = strCtgDesc.ToString
            End Set
        End Property
        'SubCategory
        WriteOnly Property InSubctgNumber() As Short
            Set(ByVal value As Short)
                ' Writes a three-digit zero-padded number, so 7 becomes "007". A negative Short
                ' keeps its minus sign.
                _SubctgNumber = value.ToString("000")
            End Set
        End Property
        WriteOnly Property InSubctgDesc() As String
            Set(ByVal value As String)
                Dim strSubctgDesc As StringBuilder = New StringBuilder(value)
                strSubctgDesc.Append(" "c, DESC_LENGTH - strSubctgDesc.Length)
                _SubctgDesc = strSubctgDesc.ToString
            End Set
        End Property
        WriteOnly Property InUPCUnitOfMeasure() As String
            Set(ByVal value As String)
                ' Pads to 10 characters with spaces. Unlike the detail record's unit setter,
                ' nothing is truncated here, so longer input throws.
                Dim strUPCUnitOfMeasure As StringBuilder = New StringBuilder(value)
                strUPCUnitOfMeasure.Append(" "c, UOM_LENGTH - strUPCUnitOfMeasure.Length)
                _UPCUnitOfMeasure = strUPCUnitOfMeasure.ToString
            End Set
        End Property
        WriteOnly Property InPackageSize() As Decimal
            Set(ByVal value As Decimal)
                ' Stores hundredths with at least five digits and no decimal point: 1.5 becomes
                ' 150 and then "00150". The custom format rounds any leftover fraction, and 1000
                ' or more yields six or more digits.
                Dim decPackageSize As Decimal = value * 100
                _PackageSize = decPackageSize.ToString("00000")
            End Set
        End Property
        WriteOnly Property InBenefitQty() As Decimal
            Set(ByVal value As Decimal)
                ' Scales the same way as the package size: 2.25 becomes 225 and then "00225".
                Dim decBenefitQty As Decimal = value * 100
                _BenefitQty = decBenefitQty.ToString("00000")
            End Set
        End Property
        WriteOnly Property InBenefitDesc() As String
            Set(ByVal value As String)
                Dim strBenefitDesc As StringBuilder = New StringBuilder(value)
                strBenefitDesc.Append(" "c, DESC_LENGTH - strBenefitDesc.Length)
                _BenefitDesc = strBenefitDesc.ToString
            End Set
        End Property
        WriteOnly Property InEffectiveDate() As Date
            Set(ByVal value As Date)
                ' Writes eight digits in year, month, day order with no separators.
                _EffectiveDate = value.ToString("yyyyMMdd")
            End Set
        End Property
        WriteOnly Property InEndDate() As Date?
            Set(ByVal value As Date?)
                ' A missing end date is written as DEFAULT_END_DATE instead of being left blank.
                If value.HasValue Then
                    _EndDate = value.Value.ToString("yyyyMMdd")
                Else
                    _EndDate = DEFAULT_END_DATE
                End If
            End Set
        End Property
        WriteOnly Property InExcludeFromAllAuthorized() As Boolean
            Set(ByVal value As Boolean)
                ' Becomes a single-letter flag, Y for True and N for False. InGeneric follows the
                ' same rule.
                If value Then
                    _ExcludeFromAllAuthorized = "Y"
                Else
                    _ExcludeFromAllAuthorized = "N"
                End If
            End Set
        End Property
        WriteOnly Property InGeneric() As Boolean
            Set(ByVal value As Boolean)
                If value Then
                    _Generic = "Y"
                Else
                    _Generic = "N"
                End If
            End Set
        End Property
        WriteOnly Property InUPCLength() As Byte
            Set(ByVal value As Byte)
                ' Writes a two-digit zero-padded length, using the same rule as the category
                ' number.
                _UPCLength = value.ToString("00")
            End Set
        End Property
#End Region

#Region " output properties "
        ''' <summary>
        ''' Out properties return the stored text unchanged. Before the matching In setter runs, or
        ''' after Clear, each returns an empty string.
        ''' </summary>
        ReadOnly Property OutUPCNumber() As String
            Get
                Return _UPCNumber
            End Get
        End Property
        ReadOnly Property OutUPCDesc() As String
            Get
                Return _UPCDesc
            End Get
        End Property
        ReadOnly Property OutCtgNumber() As String
            Get
                Return _CtgNumber
            End Get
        End Property
        ReadOnly Property OutCtgDesc() As String
            Get
                Return _CtgDesc
            End Get
        End Property
        ReadOnly Property OutSubctgNumber() As String
            Get
                Return _SubctgNumber
            End Get
        End Property
        ReadOnly Property OutSubctgDesc() As String
            Get
                Return _SubctgDesc
            End Get
        End Property
        ReadOnly Property OutUPCUnitOfMeasure() As String
            Get
                ' A stored unit equal to P, ignoring case and surrounding spaces, is output as
                ' four dollar signs padded to 10 characters, so "P         " comes out as "$$$$
                ' ". Any other unit, including the empty string left before the setter runs, is
                ' returned as stored.
                If (_UPCUnitOfMeasure.Trim.ToLower = "p") Then '"$$$$"
                    Dim strUOM As StringBuilder = New StringBuilder("$$$$")
                    strUOM.Append(" "c, UOM_LENGTH - strUOM.Length)
                    Return strUOM.ToString
                Else
                    Return _UPCUnitOfMeasure
                End If
            End Get
        End Property
        ReadOnly Property OutPackageSize() As String
            Get
                Return _PackageSize
            End Get
        End Property
        ReadOnly Property OutBenefitQty() As String
            Get
                Return _BenefitQty
            End Get
        End Property
        ReadOnly Property OutBenefitDesc() As String
            Get
                Return _BenefitDesc
            End Get
        End Property
        ReadOnly Property OutEffectiveDate() As String
            Get
                Return _EffectiveDate
            End Get
        End Property
        ReadOnly Property OutEndDate() As String
            Get
                Return _EndDate
            End Get
        End Property
        ReadOnly Property OutExcludeFromAllAuthorized() As String
            Get
                Return _ExcludeFromAllAuthorized
            End Get
        End Property
        ReadOnly Property OutGeneric() As String
            Get
                Return _Generic
            End Get
        End Property
        ReadOnly Property OutUPCLength() As String
            Get
                Return _UPCLength
            End Get
        End Property

#End Region

#End Region

#Region " Public methods "
        ''' <summary>
        ''' Also empties the end date, so a cleared record does not fall back to DEFAULT_END_DATE
        ''' until InEndDate is assigned again.
        ''' </summary>
        Public Sub Clear()
            'Purpose:   INTERFACE - EBT Host Transaction file
            _UPCNumber = String.Empty
            _UPCDesc = String.Empty
            _CtgNumber = String.Empty
            _CtgDesc = String.Empty
            _SubctgNumber = String.Empty
            _SubctgDesc = String.Empty
            _UPCUnitOfMeasure = String.Empty
            _PackageSize = String.Empty
            _BenefitQty = String.Empty
            _BenefitDesc = String.Empty
            _EffectiveDate = String.Empty
            _EndDate = String.Empty
            _ExcludeFromAllAuthorized = String.Empty
            _Generic = String.Empty
            _UPCLength = String.Empty
        End Sub
#End Region

#Region " Fields "
        Private _UPCNumber As String = String.Empty
        Private _UPCDesc As String = String.Empty
        Private _CtgNumber As String = String.Empty
        Private _CtgDesc As String = String.Empty
        Private _SubctgNumber As String = String.Empty
        Private _SubctgDesc As String = String.Empty
        Private _UPCUnitOfMeasure As String = String.Empty
        Private _PackageSize As String = String.Empty
        Private _BenefitQty As String = String.Empty
        Private _BenefitDesc As String = String.Empty
        Private _EffectiveDate As String = String.Empty
        Private _EndDate As String = String.Empty
        Private _ExcludeFromAllAuthorized As String = String.Empty
        Private _Generic As String = String.Empty
        Private _UPCLength As String = String.Empty


        ''' <summary>
        ''' These widths drive every padding setter above. A value longer than its width makes
        ''' StringBuilder.Append throw.
        ''' </summary>
        Private Const DEFAULT_END_DATE As String = "29991231"
        Private Const UPC_LENGTH As Integer = 17
        Private Const UOM_LENGTH As Integer = 10
        Private Const DESC_LENGTH As Integer = 50

#End Region
    End Class
End Namespace
