Imports Microsoft.Practices.CompositeUI.SmartParts

Namespace TALMEBEX.Infrastructure.Library.UI

    ''' <summary>How a WindowWorkspace shows a smart part: the window's title.</summary>
    Public Class DialogSmartPartInfo
        Implements ISmartPartInfo

        ''' <summary>
        ''' Starts as an empty string, so an info whose title is never set reads back empty rather
        ''' than Nothing, and WindowWorkspace.Show copies that to the window's caption.
        ''' </summary>
        Private _title As String = String.Empty

        Public Property Title() As String Implements ISmartPartInfo.Title
            Get
                Return _title
            End Get
            Set(ByVal value As String)
                ' Not checked: Nothing can be stored and is then returned as is.
                _title = value
            End Set
        End Property

    End Class

End Namespace
