' Holds one peer group record as a serializable business object: an identity, a one-byte group
' number, a status, audit stamps for insert and modify, and separately stored display text for the
' number. That display text is returned only while the group number is nonzero; otherwise an empty
' string comes back. Save need is read from the isNew and isChanged flags through
' CheckIfSaveNeeded and RemoveUnchanged, and CloneMe copies all eight stored values into a new
' instance.
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports Microsoft.Practices.EnterpriseLibrary.Validation.Validators

Namespace BusinessEntities
    <Serializable()> _
    <HasSelfValidation()> _
    Public Class cPeerGroup
        Inherits cWICBusinessObject

        ''' <summary>
        ''' Declared outside the Private Variables region but still copied by CloneMe; it is set on
        ''' its own and never computed from PeerGroupNumber.
        ''' </summary>
        Private _DisplayPeerGroupNumber As String

        Public Overridable Property DisplayPeerGroupNumber() As String
            Get
                ' A Byte cannot be negative, so this test is true only for 0; for example number 0
                ' with stored text 7 returns an empty string, and number 3 with stored text 03
                ' returns 03.
                Return If((PeerGroupNumber <= 0), String.Empty, _DisplayPeerGroupNumber)
            End Get
            Set(value As String)
                _DisplayPeerGroupNumber = value
            End Set
        End Property


#Region "Constructor"
        Public Sub New()
            MyBase.New()
        End Sub
#End Region

#Region "Public Property"
        Public Overridable Property ID() As Guid
            Get
                Return _ID
            End Get
            Set(value As Guid)
                _ID = value
            End Set
        End Property

        ''' <summary>
        ''' Range is 0 to 255, and 0 doubles as no number, which blanks DisplayPeerGroupNumber.
        ''' </summary>
        Public Overridable Property PeerGroupNumber() As Byte
            Get
                Return _PeerGroupNumber
            End Get
            Set(value As Byte)
                _PeerGroupNumber = value
            End Set
        End Property

        Public Overridable Property Status() As String
            Get
                Return _Status
            End Get
            Set(value As String)
                _Status = value
            End Set
        End Property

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

#End Region

#Region "Public Method"
        ''' <summary>
        ''' True when the record is new or changed; RemoveUnchanged below is its exact negation.
        ''' </summary>
        Public Overridable Function CheckIfSaveNeeded() As Boolean
            Return isNew OrElse isChanged
        End Function

        Public Overridable Function RemoveUnchanged() As Boolean
            Return Not (isNew OrElse isChanged)
        End Function

        ''' <summary>
        ''' Copies the raw _DisplayPeerGroupNumber field rather than the getter, so stored text
        ''' survives even when the number is 0; since the clone gets the same number, its getter
        ''' returns the same result as the source.
        ''' </summary>
        Public Overridable Function CloneMe() As cPeerGroup
            Dim result As cPeerGroup = New cPeerGroup With
            {
            .ID = Me._ID,
            .PeerGroupNumber = Me._PeerGroupNumber,
            .Status = Me._Status,
            .InsertStfpID = Me._InsertStfpID,
            .InsertDt = Me._InsertDt,
            .ModifyStfpID = Me._ModifyStfpID,
            .ModifyDt = Me._ModifyDt,
            .DisplayPeerGroupNumber = Me._DisplayPeerGroupNumber
            }
            Return result
        End Function
#End Region

#Region "Private Variables"
        ''' <summary>
        ''' Backing fields for the properties above; each must also be listed in CloneMe to be
        ''' copied.
        ''' </summary>
        Private _ID As Guid
        Private _PeerGroupNumber As Byte
        Private _Status As String
        Private _InsertStfpID As Guid
        Private _InsertDt As DateTime
        Private _ModifyStfpID As Guid
        Private _ModifyDt As DateTime
#End Region
    End Class
End Namespace
