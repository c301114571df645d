' Holds one container's price and factor record for a peer group, with text views of price and
' factor that remember whether the user left the field blank, two derived maximum-price strings,
' and a self-validation routine. The flags set by the formatted setters, the factoring type, the
' CVV-derived price and WIC50PctPGNum all feed Validate, so they must be set before validation
' runs. CheckIfSaveNeeded and RemoveUnchanged read the base class's new and changed flags. CloneMe
' copies only the ID, price, factor, audit and date fields.
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.WICExtensions
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports Microsoft.Practices.EnterpriseLibrary.Validation.Validators

Namespace BusinessEntities
   ''' <summary>
   ''' HasSelfValidation makes the Enterprise Library validator call the method marked
   ''' SelfValidation, which is Validate below.
   ''' </summary>
   <Serializable(), HasSelfValidation()> _
   Public Class cContainerPeerGroup
      Inherits cWICBusinessObject

      Private _PeerGroupNumber As Byte
      Private _MostRecent As Boolean = False
      Private _hasPreviousPGP As Boolean = False
      ''' <summary>
      ''' Validate compares this with PeerGroupNumber to decide whether the fixed-factor rules
      ''' apply.
      ''' </summary>
      Private _WIC50PctPGNum As Byte
      ''' <summary>
      ''' Validate compares this against "SD" and against "pct" and "sd" after trimming and
      ''' lower-casing.
      ''' </summary>
      Private _FactoringType As String
      Private _WIC50PctName As String
      ''' <summary>
      ''' When greater than zero, Validate requires PriceAmt to equal this value at four decimals,
      ''' and the fixed-factor rules apply.
      ''' </summary>
      Private _containerDerivedPriceForCVV As Decimal
      ' Equality flag used for deleting empty price data rows
      Private _emptyStringPrice As Boolean = False
      ''' <summary>
      ''' Set by the FormattedFactor setter on non-numeric input. It blanks the factor text only
      ''' while _Factor is zero, and Validate reports the factor as required.
      ''' </summary>
      Private _emptyStringFactor As Boolean = False
      Private _ID As Guid
      Private _PCon_ID As Guid
      Private _PG_ID As Guid
      Private _PriceAmt As Decimal
      ''' <summary>
      ''' Nullable: Nothing means no standard deviation was entered. StdDevMaxPrice then returns
      ''' zero, and Validate reports it missing under SD factoring.
      ''' </summary>
      Private _StandardDeviation As Decimal?
      Private _Factor As Decimal
      Private _InsertStfpID As Guid
      Private _InsertDt As Date
      Private _ModifyStfpID As Guid
      Private _ModifyDt As Date
      ''' <summary>
      ''' Of the three effective-date fields, Validate checks only _EffectiveDtDate. The constructor
      ''' never sets _EffectiveDtAsSaved.
      ''' </summary>
      Private _EffectiveDt As DateTimeOffset
      Private _EffectiveDtAsSaved As DateTimeOffset
      Private _EffectiveDtDate As Date

      ''' <summary>
      ''' With isNew False nothing is assigned and every argument is ignored, which leaves the same
      ''' state as the parameterless constructor.
      ''' </summary>
      Public Sub New(ByVal isNew As Boolean, ByVal pconID As Guid, ByVal pgID As Guid, ByVal pgNumber As Byte, _
                     ByVal defaultSystemFactor As Decimal, ByVal priceAmt As Decimal)

         If isNew Then
            _ID = Guid.NewGuid()
            _PCon_ID = pconID
            _PG_ID = pgID
            _PeerGroupNumber = pgNumber
            _EffectiveDtDate = Today.Date
            ' Assigning a Date to a DateTimeOffset applies the local time zone's offset to today's
            ' midnight.
            _EffectiveDt = Today.Date
            _PriceAmt = priceAmt
            ' Starting at zero rather than Nothing means a new record passes the SD missing-value
            ' check.
            _StandardDeviation = 0
            _Factor = defaultSystemFactor
            ' Both staff IDs get fresh random Guids here, not IDs supplied by the caller.
            _InsertStfpID = Guid.NewGuid
            _InsertDt = Date.UtcNow
            _ModifyStfpID = Guid.NewGuid
            _ModifyDt = Date.UtcNow
            ' The base-class ModifiedDate gets the UTC modify time as a short date in the current
            ' culture.
            ModifiedDate = _ModifyDt.ToShortDateString
         End If

      End Sub


      Public Overridable Property PeerGroupNumber() As Byte
         Get
            Return _PeerGroupNumber
         End Get
         Set(ByVal value As Byte)
            _PeerGroupNumber = value
         End Set
      End Property

      Public Overridable Property MostRecent() As Boolean
         Get
            Return _MostRecent
         End Get
         Set(ByVal value As Boolean)
            _MostRecent = value
         End Set
      End Property

      Public Overridable Property HasPreviousPGP() As Boolean
         Get
            Return _hasPreviousPGP
         End Get
         Set(ByVal value As Boolean)
            _hasPreviousPGP = value
         End Set
      End Property

      Public Overridable Property WIC50PctPGNum() As Byte
         Get
            Return _WIC50PctPGNum
         End Get
         Set(ByVal value As Byte)
            _WIC50PctPGNum = value
         End Set
      End Property

      Public Overridable Property FactoringType() As String
         Get
            Return _FactoringType
         End Get
         Set(ByVal value As String)
            _FactoringType = value
         End Set
      End Property

      Public Overridable Property WIC50PctName() As String
         Get
            Return _WIC50PctName
         End Get
         Set(ByVal value As String)
            _WIC50PctName = value
         End Set
      End Property

      Public Overridable Property FormattedPriceAmt() As String
         Get
            Dim formattedString As String = String.Empty

            ' Text is blank only when the price is zero and the blank flag is set. A zero price
            ' that was never blanked shows as "0.00000", and 2.5 shows as "2.50000".
            If _PriceAmt <> 0 Or Not _emptyStringPrice Then
               formattedString = _PriceAmt.ToString("###0.00000")
            End If

            Return formattedString
         End Get
         Set(ByVal value As String)
            ' Blank or non-numeric text raises the flag and zeroes the price, so later numeric
            ' input clears the flag again.
            If IsNumeric(value) Then
               _emptyStringPrice = False
               _PriceAmt = CDec(value)
            Else
               ' Clear previous value of _PriceAmt (which may not actually be 0.00)
               _emptyStringPrice = True
               _PriceAmt = 0D
            End If
         End Set
      End Property

      Public Overridable Property FormattedFactor() As String
         Get
            Dim formattedString As String = String.Empty

            If _Factor <> 0 Or Not _emptyStringFactor Then
               ' Three decimal places, so 1.25 shows as "1.250". A zero factor shows only if it
               ' was not blanked.
               formattedString = _Factor.ToString("#0.000")
            End If

            Return formattedString
         End Get
         Set(ByVal value As String)
            If IsNumeric(value) Then
               _emptyStringFactor = False
               _Factor = CDec(value)
            Else
               ' Clear previous value of _Factor (which may not actually be 0.000)
               _emptyStringFactor = True
               _Factor = 0D
            End If
         End Set
      End Property

      Public Overridable Property ContainerDerivedPriceForCVV() As Decimal
         Get
            Return _containerDerivedPriceForCVV
         End Get
         Set(ByVal value As Decimal)
            _containerDerivedPriceForCVV = value
         End Set
      End Property

      Public Overridable ReadOnly Property StdDevMaxPrice() As String
         Get
            Dim SDMaxPrice As Decimal = 0

            If _StandardDeviation.HasValue Then
               ' Adding a Decimal? to a Decimal gives a Decimal?, hence .Value. Example: price
               ' 2.00, deviation 0.5, factor 2 gives 2.00 + 1.00 = "3.00000".
               SDMaxPrice = (_PriceAmt + (_StandardDeviation * _Factor)).Value
            End If

            Return SDMaxPrice.ToString("###0.00000")

         End Get
      End Property

      Public Overridable ReadOnly Property PctMaxPrice() As String
         Get
            Dim PMaxPrice As Decimal = 0

            ' Percentage maximum is price times factor. Example: 2.00 × 1.10 gives "2.20000".
            PMaxPrice = _PriceAmt * _Factor

            Return PMaxPrice.ToString("###0.00000")

         End Get
      End Property

      <SelfValidation()> _
      Public Sub Validate(ByVal results As ValidationResults)
         ' PriceData
         If _EffectiveDtDate.Equals(Date.MinValue) OrElse _EffectiveDtDate.Equals(Date.MinValue) Then
            Dim Parms As New List(Of String)
            Parms.Add("Effective Date")
            results.AddResult(New WICValidationResult(Parms, "9001", _
             Me, "Effective Date", Nothing, Nothing))
         End If

         ' PriceData
         If _PG_ID = Guid.Empty Then
            Dim Parms As New List(Of String)
            Parms.Add("PG#")
            results.AddResult(New WICValidationResult(Parms, "9001", _
             Me, "PG#", Nothing, Nothing))
         End If

         ' PriceData
         If _emptyStringFactor Then
            Dim Parms As New List(Of String)
            Parms.Add("Factor")
            results.AddResult(New WICValidationResult(Parms, "9001", _
             Me, "Factor", Nothing, Nothing))
         End If

         ' Rounding both values to four places ignores differences below that. For example,
         ' 1.23456 and 1.23461 both become 1.2346 and pass. A mismatch reports code 30016 with the
         ' rounded derived price.
         If _containerDerivedPriceForCVV > 0D Then
            Dim roundedPrice As Decimal = Math.Round(_PriceAmt, 4)
            Dim roundedDerivedPrice As Decimal = Math.Round(_containerDerivedPriceForCVV, 4)
            If roundedPrice <> roundedDerivedPrice Then

               Dim Parms As New List(Of String)
               Parms.Add(roundedDerivedPrice.ToString)
               results.AddResult(New WICValidationResult(Parms, "30016", _
                   Me, "Price For Peer Group", Nothing, Nothing))
            End If

         End If

         ' Under SD factoring a Nothing standard deviation is reported as required. A zero value
         ' passes.
         If _FactoringType.IsEqual("SD") = True Then
            If Not _StandardDeviation.HasValue Then
               Dim Parms As New List(Of String)
               Parms.Add("Std Dev")
               results.AddResult(New WICValidationResult(Parms, "9001", _
                Me, "Std Dev", Nothing, Nothing))
            End If

         End If

         If _emptyStringPrice Then
            Dim Parms As New List(Of String)
            Parms.Add("Price")
            results.AddResult(New WICValidationResult(Parms, "9001", _
             Me, "Price", Nothing, Nothing))
         End If

         ' For the peer group matching WIC50PctPGNum, or any CVV-derived row, pct factoring
         ' requires a factor of exactly 1. Example: factor 1.10 with PeerGroupNumber 3 equal to
         ' WIC50PctPGNum adds 30010 with parameters WIC50PctName and "1".
         If _Factor <> 1 Then
            If _PeerGroupNumber = _WIC50PctPGNum OrElse _containerDerivedPriceForCVV > 0D Then
               If _FactoringType.Trim.ToLower = "pct" Then
                  Dim Parms As New List(Of String)
                  ' The CVV wording wins whenever a derived price exists, even if the peer group
                  ' number also matches.
                  If _containerDerivedPriceForCVV > 0D Then
                     Parms.Add("Cash Value Voucher in any")
                  Else
                     Parms.Add(WIC50PctName)
                  End If
                  Parms.Add("1")
                  results.AddResult(New WICValidationResult(Parms, "30010", _
                   Me, "Factor", Nothing, Nothing))

               End If
            End If
         End If

         ' Same rule for sd factoring, but the required factor is 0, passed as the second
         ' parameter.
         If _Factor <> 0 Then
            If _PeerGroupNumber = _WIC50PctPGNum OrElse _containerDerivedPriceForCVV > 0D Then
               If _FactoringType.Trim.ToLower = "sd" Then
                  Dim Parms As New List(Of String)
                  If _containerDerivedPriceForCVV > 0D Then
                     Parms.Add("Cash Value Voucher in any")
                  Else
                     Parms.Add(WIC50PctName)
                  End If
                  Parms.Add("0")
                  results.AddResult(New WICValidationResult(Parms, "30010", _
                   Me, "Factor", Nothing, Nothing))

               End If
            End If
         End If

      End Sub

      ''' <summary>
      ''' Leaves every field at its default. CloneMe relies on this and then assigns fields through
      ''' the initializer.
      ''' </summary>
      Public Sub New()
      End Sub

      Public Overridable Property ID() As Guid
         Get
            Return _ID
         End Get
         Set(ByVal value As Guid)
            _ID = value
         End Set
      End Property

      Public Overridable Property PCon_ID() As Guid
         Get
            Return _PCon_ID
         End Get
         Set(ByVal value As Guid)
            _PCon_ID = value
         End Set
      End Property

      Public Overridable Property PG_ID() As Guid
         Get
            Return _PG_ID
         End Get
         Set(ByVal value As Guid)
            _PG_ID = value
         End Set
      End Property

      Public Overridable Property PriceAmt() As Decimal
         Get
            Return _PriceAmt
         End Get
         Set(ByVal value As Decimal)
            _PriceAmt = value
         End Set
      End Property

      Public Overridable Property StandardDeviation() As Decimal?
         Get
            Return _StandardDeviation
         End Get
         Set(ByVal value As Decimal?)
            _StandardDeviation = value
         End Set
      End Property

      Public Overridable Property Factor() As Decimal
         Get
            Return _Factor
         End Get
         Set(ByVal value As Decimal)
            _Factor = value
         End Set
      End Property

      Public Overridable Property InsertStfpID() As Guid
         Get
            Return _InsertStfpID
         End Get
         Set(ByVal value As Guid)
            _InsertStfpID = value
         End Set
      End Property

      Public Overridable Property InsertDt() As Date
         Get
            Return _InsertDt
         End Get
         Set(ByVal value As Date)
            _InsertDt = value
         End Set
      End Property

      Public Overridable Property ModifyStfpID() As Guid
         Get
            Return _ModifyStfpID
         End Get
         Set(ByVal value As Guid)
            _ModifyStfpID = value
         End Set
      End Property

      Public Overridable Property ModifyDt() As Date
         Get
            Return _ModifyDt
         End Get
         Set(ByVal value As Date)
            _ModifyDt = value
         End Set
      End Property

      Public Overridable Property EffectiveDt() As DateTimeOffset
         Get
            Return _EffectiveDt
         End Get
         Set(ByVal value As DateTimeOffset)
            _EffectiveDt = value
         End Set
      End Property

      Public Overridable Property EffectiveDtAsSaved() As DateTimeOffset
         Get
            Return _EffectiveDtAsSaved
         End Get
         Set(ByVal value As DateTimeOffset)
            _EffectiveDtAsSaved = value
         End Set
      End Property

      Public Overridable Property EffectiveDtDate() As Date
         Get
            Return _EffectiveDtDate
         End Get
         Set(ByVal value As Date)
            _EffectiveDtDate = value
         End Set
      End Property

      Public Overridable Function CheckIfSaveNeeded() As Boolean
         ' True when the base class marks the object new or changed. RemoveUnchanged returns the
         ' exact opposite.
         Return MyBase.isNew OrElse MyBase.isChanged
      End Function

      Public Overridable Function RemoveUnchanged() As Boolean
         Return Not (MyBase.isNew OrElse MyBase.isChanged)
      End Function

      ''' <summary>
      ''' The copy keeps the ID, so it stands for the same record. PeerGroupNumber, MostRecent,
      ''' HasPreviousPGP, WIC50PctPGNum, FactoringType, WIC50PctName, the CVV-derived price and both
      ''' blank flags stay at defaults, as does any base-class state.
      ''' </summary>
      Public Overridable Function CloneMe() As cContainerPeerGroup
         Return New cContainerPeerGroup() With {.ID = _ID, .PCon_ID = _PCon_ID, .PG_ID = _PG_ID, .PriceAmt = _PriceAmt, _
            .StandardDeviation = _StandardDeviation, .Factor = _Factor, .InsertStfpID = _InsertStfpID, .InsertDt = _InsertDt, _
            .ModifyStfpID = _ModifyStfpID, .ModifyDt = _ModifyDt, .EffectiveDt = _EffectiveDt, _
            .EffectiveDtAsSaved = _EffectiveDtAsSaved, .EffectiveDtDate = _EffectiveDtDate}
      End Function

   End Class

End Namespace
