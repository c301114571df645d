' Holds one manufacturer record as a serializable business object: identity, contact, phone and
' fax details, postal address, a free comment, audit stamps for who inserted or last changed it
' and when, and a status string. Each property is a plain read/write wrapper over a private
' backing field, with no checks or conversions. Whether the record must be saved is read from the
' isNew and isChanged flags, which are not declared in this class, through CheckIfSaveNeeded and
' its exact negation RemoveUnchanged. CloneMe builds a separate instance carrying the same field
' values.
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports Microsoft.Practices.EnterpriseLibrary.Validation.Validators

Namespace BusinessEntities
    ''' <summary>
    ''' Serializable makes every private backing field below part of the serialized form, so
    ''' renaming or retyping one changes that form; HasSelfValidation marks the type for the
    ''' Enterprise Library validation block.
    ''' </summary>
    <Serializable()> _
    <HasSelfValidation()> _
    Public Class cManufacturer
        Inherits cWICBusinessObject

#Region "Constructor"
        ''' <summary>
        ''' Only runs the base constructor, so each field keeps its language default until set:
        ''' strings are Nothing, Guid fields are Guid.Empty and DateTime fields are
        ''' DateTime.MinValue.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
#End Region

#Region "Public Property"
        ''' <summary>
        ''' Nothing in this class generates an identity, so a new instance reports Guid.Empty until
        ''' a caller assigns one.
        ''' </summary>
        Public Overridable Property ID() As Guid
            Get
                Return _ID
            End Get
            Set(value As Guid)
                _ID = value
            End Set
        End Property

        Public Overridable Property ContactTitle() As String
            Get
                Return _ContactTitle
            End Get
            Set(value As String)
                _ContactTitle = value
            End Set
        End Property

        Public Overridable Property Name() As String
            Get
                Return _Name
            End Get
            Set(value As String)
                _Name = value
            End Set
        End Property

        ''' <summary>
        ''' The business phone is kept as three separate strings (area code, number, extension),
        ''' stored exactly as given, so leading zeros and any formatting survive and no combined
        ''' number is built here.
        ''' </summary>
        Public Overridable Property BusinessAreaCode() As String
            Get
                Return _BusinessAreaCode
            End Get
            Set(value As String)
                _BusinessAreaCode = value
            End Set
        End Property

        Public Overridable Property BusinessPhoneNr() As String
            Get
                Return _BusinessPhoneNr
            End Get
            Set(value As String)
                _BusinessPhoneNr = value
            End Set
        End Property

        Public Overridable Property BusinessPhoneExt() As String
            Get
                Return _BusinessPhoneExt
            End Get
            Set(value As String)
                _BusinessPhoneExt = value
            End Set
        End Property

        ''' <summary>
        ''' Fax has only an area code and a number, with no extension counterpart to the business
        ''' phone.
        ''' </summary>
        Public Overridable Property FaxAreaCode() As String
            Get
                Return _FaxAreaCode
            End Get
            Set(value As String)
                _FaxAreaCode = value
            End Set
        End Property

        Public Overridable Property FaxPhoneNr() As String
            Get
                Return _FaxPhoneNr
            End Get
            Set(value As String)
                _FaxPhoneNr = value
            End Set
        End Property

        Public Overridable Property EmailAddress() As String
            Get
                Return _EmailAddress
            End Get
            Set(value As String)
                _EmailAddress = value
            End Set
        End Property

        Public Overridable Property ContactNm() As String
            Get
                Return _ContactNm
            End Get
            Set(value As String)
                _ContactNm = value
            End Set
        End Property

        Public Overridable Property AttentionNm() As String
            Get
                Return _AttentionNm
            End Get
            Set(value As String)
                _AttentionNm = value
            End Set
        End Property

        ''' <summary>
        ''' Address parts are stored independently; nothing here joins them into a printable address
        ''' or checks that any are filled in.
        ''' </summary>
        Public Overridable Property StreetAddrLine1() As String
            Get
                Return _StreetAddrLine1
            End Get
            Set(value As String)
                _StreetAddrLine1 = value
            End Set
        End Property

        Public Overridable Property StreetAddrLine2() As String
            Get
                Return _StreetAddrLine2
            End Get
            Set(value As String)
                _StreetAddrLine2 = value
            End Set
        End Property

        Public Overridable Property Suite() As String
            Get
                Return _Suite
            End Get
            Set(value As String)
                _Suite = value
            End Set
        End Property

        Public Overridable Property POBox() As String
            Get
                Return _POBox
            End Get
            Set(value As String)
                _POBox = value
            End Set
        End Property

        Public Overridable Property City() As String
            Get
                Return _City
            End Get
            Set(value As String)
                _City = value
            End Set
        End Property

        Public Overridable Property State() As String
            Get
                Return _State
            End Get
            Set(value As String)
                _State = value
            End Set
        End Property

        ''' <summary>
        ''' ZipCode and ZipPlus4 are separate text fields, so a caller holding a combined ZIP+4
        ''' value must split it before assigning.
        ''' </summary>
        Public Overridable Property ZipCode() As String
            Get
                Return _ZipCode
            End Get
            Set(value As String)
                _ZipCode = value
            End Set
        End Property

        Public Overridable Property ZipPlus4() As String
            Get
                Return _ZipPlus4
            End Get
            Set(value As String)
                _ZipPlus4 = value
            End Set
        End Property

        Public Overridable Property CountyNm() As String
            Get
                Return _CountyNm
            End Get
            Set(value As String)
                _CountyNm = value
            End Set
        End Property

        Public Overridable Property Comment() As String
            Get
                Return _Comment
            End Get
            Set(value As String)
                _Comment = value
            End Set
        End Property

        ''' <summary>
        ''' The insert and modify audit pairs are not stamped by this class; they hold whatever the
        ''' caller or loader assigns, with DateTime.MinValue meaning never set.
        ''' </summary>
        Public Overridable Property InsertStfpID() As Guid
            Get
                Return _InsertStfpID
            End Get
            Set(value As Guid)
                _InsertStfpID = value
            End Set
        End Property

        Public Overridable Property InsertDt() As DateTime
            Get
                Return _InsertDt
            End Get
            Set(value As DateTime)
                _InsertDt = value
            End Set
        End Property

        Public Overridable Property ModifyStfpID() As Guid
            Get
                Return _ModifyStfpID
            End Get
            Set(value As Guid)
                _ModifyStfpID = value
            End Set
        End Property

        Public Overridable Property ModifyDt() As DateTime
            Get
                Return _ModifyDt
            End Get
            Set(value As DateTime)
                _ModifyDt = value
            End Set
        End Property

        ''' <summary>
        ''' Free text with no allowed set enforced here.
        ''' </summary>
        Public Overridable Property Status() As String
            Get
                Return _Status
            End Get
            Set(value As String)
                _Status = value
            End Set
        End Property


#End Region

#Region "Public Method"
        ''' <summary>
        ''' True when the record is new, changed, or both; for example isNew False and isChanged
        ''' True gives True, and only both False gives False.
        ''' </summary>
        Public Overridable Function CheckIfSaveNeeded() As Boolean
            Return isNew OrElse isChanged
        End Function

        ''' <summary>
        ''' Returns True exactly when CheckIfSaveNeeded returns False, so a record that is neither
        ''' new nor changed (both flags False) is reported as one that can be dropped from a save.
        ''' </summary>
        Public Overridable Function RemoveUnchanged() As Boolean
            Return Not (isNew OrElse isChanged)
        End Function

        ''' <summary>
        ''' Copies every backing field into a fresh instance through its property setters; Guid and
        ''' DateTime values are copied by value, while strings are shared references, which is
        ''' harmless because .NET strings cannot be modified. State outside these fields, such as
        ''' isNew and isChanged, is not carried across, so the clone has whatever the constructor
        ''' gives it. The result is always a plain cManufacturer, even when called on a derived
        ''' instance.
        ''' </summary>
        Public Overridable Function CloneMe() As cManufacturer
            Dim result As cManufacturer = New cManufacturer With {
                .ID = Me._ID,
                .ContactTitle = Me._ContactTitle,
                .Name = Me._Name,
                .BusinessAreaCode = Me._BusinessAreaCode,
                .BusinessPhoneNr = Me._BusinessPhoneNr,
                .BusinessPhoneExt = Me._BusinessPhoneExt,
                .FaxAreaCode = Me._FaxAreaCode,
                .FaxPhoneNr = Me._FaxPhoneNr,
                .EmailAddress = Me._EmailAddress,
                .ContactNm = Me._ContactNm,
                .AttentionNm = Me._AttentionNm,
                .StreetAddrLine1 = Me._StreetAddrLine1,
                .StreetAddrLine2 = Me._StreetAddrLine2,
                .Suite = Me._Suite,
                .POBox = Me._POBox,
                .City = Me._City,
                .State = Me._State,
                .ZipCode = Me._ZipCode,
                .ZipPlus4 = Me._ZipPlus4,
                .CountyNm = Me._CountyNm,
                .Comment = Me._Comment,
                .InsertStfpID = Me._InsertStfpID,
                .InsertDt = Me._InsertDt,
                .ModifyStfpID = Me._ModifyStfpID,
                .ModifyDt = Me._ModifyDt,
                .Status = Me._Status}
            Return result
        End Function
#End Region

#Region "Private Variables"
        ''' <summary>
        ''' CloneMe names each of these fields explicitly, so a field added here is not cloned until
        ''' it is also added there.
        ''' </summary>
        Private _ID As Guid
        Private _ContactTitle As String
        Private _Name As String
        Private _BusinessAreaCode As String
        Private _BusinessPhoneNr As String
        Private _BusinessPhoneExt As String
        Private _FaxAreaCode As String
        Private _FaxPhoneNr As String
        Private _EmailAddress As String
        Private _ContactNm As String
        Private _AttentionNm As String
        Private _StreetAddrLine1 As String
        Private _StreetAddrLine2 As String
        Private _Suite As String
        Private _POBox As String
        Private _City As String
        Private _State As String
        Private _ZipCode As String
        Private _ZipPlus4 As String
        Private _CountyNm As String
        Private _Comment As String
        Private _InsertStfpID As Guid
        Private _InsertDt As DateTime
        Private _ModifyStfpID As Guid
        Private _ModifyDt As DateTime
        Private _Status As String
#End Region

    End Class
End Namespace
