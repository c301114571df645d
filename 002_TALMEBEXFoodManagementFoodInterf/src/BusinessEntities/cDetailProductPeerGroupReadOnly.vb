' Holds a peer-group pricing row for a detail product as plain properties, with the same stored
' columns as the editable peer-group entity but none of its formatting or validation rules. It
' declares no constructor, so callers use the implicit parameterless one and fill each property.
' CheckIfSaveNeeded and RemoveUnchanged read the base class's isNew and isChanged flags and return
' opposite values, and CloneMe copies every field into a new instance.
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports Microsoft.Practices.EnterpriseLibrary.Validation.Validators

Namespace BusinessEntities

    ''' <summary>
    ''' Detail Product Peer Group object
    ''' </summary>
    ''' <remarks></remarks>
    <HasSelfValidation()> _
    <Serializable()> _
    Public Class cDetailProductPeerGroupReadOnly
        Inherits TALMEBEX.Infrastructure.Interface.BusinessEntities.cWICBusinessObject

        ''' <summary>
        ''' Every setter in this class stores the value as given, with no conversion or formatting.
        ''' </summary>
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
        ''' Nullable, so Nothing is kept apart from False.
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
        ''' Nothing marks a missing standard deviation, which is distinct from 0.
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


        ''' <summary>
        ''' EffectiveDt, EffectiveDtAsSaved and EffectiveDtDate are independent fields; setting one
        ''' leaves the others unchanged.
        ''' </summary>
        Private _EffectiveDt As System.DateTimeOffset

        Public Overridable Property EffectiveDt() As System.DateTimeOffset
            Get
                Return _EffectiveDt
            End Get
            Set(ByVal value As System.DateTimeOffset)
                _EffectiveDt = value
            End Set
        End Property


        Private _EffectiveDtAsSaved As System.DateTimeOffset

        Public Overridable Property EffectiveDtAsSaved() As System.DateTimeOffset
            Get
                Return _EffectiveDtAsSaved
            End Get
            Set(ByVal value As System.DateTimeOffset)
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
        ''' SentDtTm, SentDtTmAsSaved and SentDtTmDate are nullable, default to Nothing and are set
        ''' independently of SentIn.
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
        ''' Check if object should be saved
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Function CheckIfSaveNeeded() As Boolean
            ' True when the base class marks the row new or changed; RemoveUnchanged is its
            ' negation, so a caller can use either one to filter the rows that need saving.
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
        ''' Copies all eighteen fields, including the ID, into a new instance, so the copy refers to
        ''' the same row; base-class state such as isNew is not set here.
        ''' </summary>
        Public Overridable Function CloneMe() As cDetailProductPeerGroupReadOnly
            Dim newcDetailProductPeerGroupReadOnly As New cDetailProductPeerGroupReadOnly()
            With newcDetailProductPeerGroupReadOnly
                .ID = _ID
                .DP_ID = _DP_ID
                .PG_ID = _PG_ID
                .SubCatLevelIn = _SubCatLevelIn
                .PriceAmt = _PriceAmt
                .StandardDeviation = _StandardDeviation
                .Factor = _Factor
                .EffectiveDt = _EffectiveDt
                .EffectiveDtAsSaved = _EffectiveDtAsSaved
                .EffectiveDtDate = _EffectiveDtDate
                .SentIn = _SentIn
                .SentDtTm = _SentDtTm
                .SentDtTmAsSaved = _SentDtTmAsSaved
                .SentDtTmDate = _SentDtTmDate
                .InsertDt = _InsertDt
                .InsertStfpID = _InsertStfpID
                .ModifyDt = _ModifyDt
                .ModifyStfpID = _ModifyStfpID
            End With
            Return newcDetailProductPeerGroupReadOnly
        End Function

    End Class

End Namespace
