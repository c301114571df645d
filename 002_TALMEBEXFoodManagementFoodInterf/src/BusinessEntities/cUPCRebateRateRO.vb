' Carries one rebate rate row keyed by a Guid, with DP_ID as a second Guid and a nullable rate.
' The start and end moments are each held three ways: as a DateTimeOffset, as an AsSaved
' DateTimeOffset and as a plain Date. The properties only store and return values, and nothing in
' the class converts between the three date forms or compares them. Save decisions rest on the
' isNew and isChanged flags inherited from cWICBusinessObject, and CloneMe gives a field-by-field
' copy.
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Imports Microsoft.Practices.EnterpriseLibrary
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports Microsoft.Practices.EnterpriseLibrary.Validation.Validators

Namespace BusinessEntities
    <Serializable()> _
<HasSelfValidation()> _
    Public Class cUPCRebateRateRO : Inherits cWICBusinessObject
        Public Sub New()
            MyBase.New()
        End Sub

        Private _ID As System.Guid
        Private _DP_ID As System.Guid
        Private _RebateRt As Decimal?
        Private _EffectiveDt As DateTimeOffset?
        Private _EffectiveDtAsSaved As DateTimeOffset?
        Private _EffectiveDtDate As Date?
        Private _EndDt As DateTimeOffset?
        Private _EndDtAsSaved As DateTimeOffset?
        Private _EndDtDate As Date?


        Public Overridable Property ID() As System.Guid
            Get
                Return Me._ID
            End Get
            Set(ByVal Value As System.Guid)
                Me._ID = Value
            End Set
        End Property
        Public Overridable Property DP_ID() As System.Guid
            Get
                Return Me._DP_ID
            End Get
            Set(ByVal Value As System.Guid)
                Me._DP_ID = Value
            End Set
        End Property
        Public Overridable Property RebateRt() As Decimal?
            Get
                Return Me._RebateRt
            End Get
            Set(ByVal Value As Decimal?)
                Me._RebateRt = Value
            End Set
        End Property
        Public Overridable Property EffectiveDt() As DateTimeOffset?
            Get
                Return Me._EffectiveDt
            End Get
            Set(ByVal Value As DateTimeOffset?)
                Me._EffectiveDt = Value
            End Set
        End Property
        Public Overridable Property EffectiveDtAsSaved() As DateTimeOffset?
            Get
                Return Me._EffectiveDtAsSaved
            End Get
            Set(ByVal Value As DateTimeOffset?)
                Me._EffectiveDtAsSaved = Value
            End Set
        End Property
        Public Overridable Property EffectiveDtDate() As Date?
            Get
                Return Me._EffectiveDtDate
            End Get
            Set(ByVal Value As Date?)
                Me._EffectiveDtDate = Value
            End Set
        End Property
        Public Overridable Property EndDt() As DateTimeOffset?
            Get
                Return Me._EndDt
            End Get
            Set(ByVal Value As DateTimeOffset?)
                Me._EndDt = Value
            End Set
        End Property
        Public Overridable Property EndDtAsSaved() As DateTimeOffset?
            Get
                Return Me._EndDtAsSaved
            End Get
            Set(ByVal Value As DateTimeOffset?)
                Me._EndDtAsSaved = Value
            End Set
        End Property
        Public Overridable Property EndDtDate() As Date?
            Get
                Return Me._EndDtDate
            End Get
            Set(ByVal Value As Date?)
                Me._EndDtDate = Value
            End Set
        End Property

        ''' <summary>
        ''' True when the row is new or has changed, so a caller saving a list can skip rows where
        ''' both flags are false.
        ''' </summary>
        Public Overridable Function CheckIfSaveNeeded() As Boolean
            Return isNew OrElse isChanged
        End Function
        ''' <summary>
        ''' Negates CheckIfSaveNeeded exactly: True only when the row is neither new nor changed,
        ''' which suits use as a predicate for dropping unchanged rows.
        ''' </summary>
        Public Overridable Function RemoveUnchanged() As Boolean
            Return Not (isNew OrElse isChanged)
        End Function

        Public Overridable Function CloneMe() As cUPCRebateRateRO
            ' Every field is a Guid or a nullable structure, so the copy shares no mutable state
            ' with the original. The isNew and isChanged flags are not copied, so the clone has
            ' whatever state its constructor gives it.
            Dim clone As New cUPCRebateRateRO()

            clone.ID = Me._ID
            clone.DP_ID = Me._DP_ID
            clone.RebateRt = Me._RebateRt
            clone.EffectiveDt = Me._EffectiveDt
            clone.EffectiveDtAsSaved = Me._EffectiveDtAsSaved
            clone.EffectiveDtDate = Me._EffectiveDtDate
            clone.EndDt = Me._EndDt
            clone.EndDtAsSaved = Me._EndDtAsSaved
            clone.EndDtDate = Me._EndDtDate

            Return clone

        End Function


    End Class
End Namespace
