' Holds one pricing record, with the fixed record ID DP, for a UPC in the host interface file;
' cUPCDetailHostFileRecord keeps a list of these. Values are stored typed and nullable. Each
' ...String property renders its value as zero-filled text for output and returns an empty string
' when the value is unset. The UPC is the exception, because its setter zero-fills it at once to
' 17 characters.
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports System
Imports System.Text

Namespace BusinessEntities
    Public Class cUPCPricingHostFileRecord
        Inherits cWICBusinessObject

#Region " Constructor "
        Public Sub New()

        End Sub
#End Region

#Region " Properties "
        'Purpose:   INTERFACE - Detail Product I/F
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
                    ' Writes a six-digit zero-filled sequence, so 42 gives "000042". Values of a
                    ' million or more keep all their digits.
                    Return _RecordSeqID.Value.ToString("000000")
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
                Dim strUPCNum As StringBuilder = New StringBuilder
                ' Uses the same left zero-fill to 17 characters as the detail record. Nothing
                ' throws at Length, and more than 17 characters makes the count negative.
                strUPCNum.Append("0"c, UPC_LENGTH - InUPCNumber.Length)
                strUPCNum.Append(InUPCNumber)
                _UPCNumber = strUPCNum.ToString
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
        Property PGNumber() As Byte?
            Get
                Return _PGNumber
            End Get
            Set(ByVal InPGNumber As Byte?)
                _PGNumber = InPGNumber
            End Set
        End Property
        ReadOnly Property PGNumberString() As String
            Get
                If _PGNumber.HasValue Then
                    ' Writes a two-digit zero-filled number, so 3 gives "03".
                    Return _PGNumber.Value.ToString("00")
                Else
                    Return String.Empty
                End If
            End Get
        End Property
        Property PGNTEPrice() As Decimal?
            Get
                Return _PGNTEPrice
            End Get
            Set(ByVal InPGNTEPrice As Decimal?)
                ' Stores hundredths, and the getter returns the scaled amount. Setting 12.34
                ' stores 1234, which PGNTEPriceString writes as "0001234". Assigning the getter's
                ' result back multiplies by 100 again.
                _PGNTEPrice = InPGNTEPrice * 100
            End Set
        End Property
        ReadOnly Property PGNTEPriceString() As String
            Get
                If _PGNTEPrice.HasValue Then
                    Return _PGNTEPrice.Value.ToString("0000000")
                Else
                    Return String.Empty
                End If
            End Get
        End Property
        Public Property AuxRecordSeqID() As Integer?
            Get
                Return _AuxRecordSeqID
            End Get
            Set(ByVal value As Integer?)
                _AuxRecordSeqID = value
            End Set
        End Property
        ReadOnly Property AuxRecordSeqIDString() As String
            Get
                If _AuxRecordSeqID.HasValue Then
                    ' Writes a three-digit zero-filled auxiliary sequence, so 5 gives "005".
                    Return _AuxRecordSeqID.Value.ToString("000")
                Else
                    Return String.Empty
                End If
            End Get
        End Property
#End Region

#Region " Fields "
        Private _RecordID As String = "DP"
        Private _RecordSeqID As Integer?
        Private _UPCNumber As String = String.Empty
        Private _EffectiveDate As Date?
        Private _PGNumber As Byte?
        Private _PGNTEPrice As Decimal?
        Private _AuxRecordSeqID As Integer?

        Private Const DEFAULT_END_DATE As String = "29991231"
        Private Const REC_SEQ_LENGTH As Integer = 6
        Private Const UPC_LENGTH As Integer = 17
        Private Const DESC_LENGTH As Integer = 50
        Private Const UOM_LENGTH As Integer = 10
#End Region

    End Class
End Namespace
