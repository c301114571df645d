Imports System.Reflection

Namespace TALMEBEX.Infrastructure.[Interface].BusinessEntities

    ''' <summary>
    ''' Base of the client-side business entities. OriginalValues holds the values as loaded (one entry per
    ''' property, keyed by the property's name): an entity with none was never loaded and is new; a loaded one
    ''' is changed when a property no longer equals its original value, or when isChanged was set.
    ''' </summary>
    <Serializable()> _
    Public Class cWICBusinessObject
        Implements IDisposable

        Private _originalValues As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
        Private _isChanged As Boolean

        Public Property OriginalValues() As Dictionary(Of String, Object)
            Get
                Return _originalValues
            End Get
            Set(ByVal value As Dictionary(Of String, Object))
                _originalValues = value
            End Set
        End Property

        Public ReadOnly Property isNew() As Boolean
            Get
                Return _originalValues Is Nothing OrElse _originalValues.Count = 0
            End Get
        End Property

        Public Property isChanged() As Boolean
            Get
                If _isChanged Then
                    Return True
                End If
                If isNew Then
                    Return False
                End If
                For Each original As KeyValuePair(Of String, Object) In _originalValues
                    Dim prop As PropertyInfo = Me.GetType().GetProperty(original.Key, BindingFlags.Public Or BindingFlags.Instance)
                    If prop IsNot Nothing AndAlso prop.CanRead AndAlso prop.GetIndexParameters().Length = 0 Then
                        If Not SameValue(prop.GetValue(Me, Nothing), original.Value) Then
                            Return True
                        End If
                    End If
                Next
                Return False
            End Get
            Set(ByVal value As Boolean)
                _isChanged = value
            End Set
        End Property

        ''' <summary>A text box bound to a string that was Nothing gives it back as String.Empty, and a missing
        ''' link (a Guid) is kept as Nothing or as Guid.Empty: each pair is the same value.</summary>
        Private Shared Function SameValue(ByVal current As Object, ByVal original As Object) As Boolean
            If TypeOf current Is String OrElse TypeOf original Is String Then
                Return String.Equals(If(CStr(current), String.Empty), If(CStr(original), String.Empty))
            End If
            If TypeOf current Is Guid OrElse TypeOf original Is Guid Then
                Return Object.Equals(If(current, Guid.Empty), If(original, Guid.Empty))
            End If
            Return Object.Equals(current, original)
        End Function

#Region "Audit display"
        Private _localInsertDt As Date
        Public Property LocalInsertDt() As Date
            Get
                Return _localInsertDt
            End Get
            Set(ByVal value As Date)
                _localInsertDt = value
            End Set
        End Property

        Private _localModifiedDt As Date
        Public Property LocalModifiedDt() As Date
            Get
                Return _localModifiedDt
            End Get
            Set(ByVal value As Date)
                _localModifiedDt = value
            End Set
        End Property

        Private _localModifiedDate As String
        Public Property LocalModifiedDate() As String
            Get
                Return _localModifiedDate
            End Get
            Set(ByVal value As String)
                _localModifiedDate = value
            End Set
        End Property

        Private _modifiedDate As String
        Public Property ModifiedDate() As String
            Get
                Return _modifiedDate
            End Get
            Set(ByVal value As String)
                _modifiedDate = value
            End Set
        End Property

        Private _modifiedUserName As String
        Public Property ModifiedUserName() As String
            Get
                Return _modifiedUserName
            End Get
            Set(ByVal value As String)
                _modifiedUserName = value
            End Set
        End Property
#End Region

        Public Overridable Sub Dispose() Implements IDisposable.Dispose
            If _originalValues IsNot Nothing Then
                _originalValues.Clear()
            End If
        End Sub

    End Class

End Namespace
