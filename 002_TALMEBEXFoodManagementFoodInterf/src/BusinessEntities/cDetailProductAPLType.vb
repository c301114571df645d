Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports Microsoft.Practices.EnterpriseLibrary.Validation.Validators
Imports TALMEBEX.Infrastructure.Interface

Namespace BusinessEntities

    ''' <summary>
    ''' Description: Detail product's APL Type
    ''' </summary>
    ''' <remarks></remarks>
    <HasSelfValidation()> _
    <Serializable()> _
    Public Class cDetailProductAPLType
        Inherits TALMEBEX.Infrastructure.Interface.BusinessEntities.cWICBusinessObject


        ''' <summary>
        ''' Constructor for New Entity.
        ''' </summary>
        ''' <param name="isNew"></param>
        ''' <param name="newDP_ID"></param>
        ''' <param name="newAPLTypeCd"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal isNew As Boolean, ByVal newDP_ID As System.Guid, ByVal newAPLTypeCd As String)
            ' Only a True isNew fills the record. With False every field keeps its default:
            ' Guid.Empty for both IDs and Nothing for the code, the same as the parameterless
            ' constructor.
            If isNew Then
                _ID = System.Guid.NewGuid()
                _DP_ID = newDP_ID
                ' This is UTC time, so compare it only with other UTC values.
                _InsertDt = Date.UtcNow
                ' Nothing on a Guid is Guid.Empty, so a new record has no inserting staff ID until
                ' one is assigned.
                _InsertStfpID = Nothing
                OriginalValues.Clear()

                _APLTypeCd = newAPLTypeCd
            End If
        End Sub

        ''' <summary>
        ''' Base constructor uses to load existing cDetailProductAPLType from db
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

        Private _APLTypeCd As String

        ''' <summary>
        ''' APL Type Code
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Property APLTypeCd() As String
            Get
                Return _APLTypeCd
            End Get
            Set(ByVal value As String)
                _APLTypeCd = value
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


        Private _InsertDt As System.DateTime

        Public Overridable Property InsertDt() As System.DateTime
            Get
                Return _InsertDt
            End Get
            Set(ByVal value As System.DateTime)
                _InsertDt = value
            End Set
        End Property

        ''' <summary>
        ''' Check if object should be saved
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Function CheckIfSaveNeeded() As Boolean
            ' True for a new record or a changed one, using the base class flags.
            Return isNew OrElse isChanged

        End Function

        ''' <summary>
        '''This function remove unchanged object
        ''' </summary>
        ''' <remarks></remarks>
        Public Overridable Function RemoveUnchanged() As Boolean
            ' This only reports and removes nothing. It is True exactly when CheckIfSaveNeeded is
            ' False.
            Return Not (isNew OrElse isChanged)
        End Function

        Public Overridable Function CloneMe() As cDetailProductAPLType
            ' The copy keeps the same ID, so it stands for the same record rather than a new one.
            ' Only these five values are set on it, and as Guids, a date and a string, none of
            ' them is shared mutably with the original.
            Dim newcDetailProductAPLType As New cDetailProductAPLType()
            With newcDetailProductAPLType
                'Need to set the ID to use it in the inserts for DataAudit
                .ID = _ID
                .DP_ID = _DP_ID
                .APLTypeCd = _APLTypeCd
                .InsertStfpID = _InsertStfpID 'Audit column
                .InsertDt = _InsertDt 'Audit column
            End With
            Return newcDetailProductAPLType
        End Function

    End Class
End Namespace
