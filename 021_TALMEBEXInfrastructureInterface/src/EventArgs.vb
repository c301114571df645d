Namespace TALMEBEX.Infrastructure.[Interface]

    ''' <summary>Event data of one value; a subscriber may set Data to answer the publisher.</summary>
    Public Class EventArgs(Of T)
        Inherits System.EventArgs

        Private _data As T

        Public Sub New()
        End Sub

        Public Sub New(ByVal data As T)
            _data = data
        End Sub

        Public Property Data() As T
            Get
                Return _data
            End Get
            Set(ByVal value As T)
                _data = value
            End Set
        End Property

    End Class

End Namespace
