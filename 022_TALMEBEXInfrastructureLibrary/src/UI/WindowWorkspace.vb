Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.Practices.CompositeUI.SmartParts

Namespace TALMEBEX.Infrastructure.Library.UI

    ''' <summary>
    ''' Shows each smart part (a control, or a Form that is not top-level) alone in a modal window sized to it;
    ''' Show returns when the window closes. The window closes when its smart part closes or is disposed, or
    ''' through Close(smartPart). While CanClose is False the user cannot close the window from its title bar.
    ''' </summary>
    Public Class WindowWorkspace
        Implements IWorkspace

        Private ReadOnly _owner As IWin32Window
        Private ReadOnly _windows As New Dictionary(Of Object, Form)
        Private _canClose As Boolean = True

        ''' <summary>The windows open over owner (the shell's main window; Nothing for none).</summary>
        Public Sub New(ByVal owner As IWin32Window)
            _owner = owner
        End Sub

        Public Property CanClose() As Boolean
            Get
                Return _canClose
            End Get
            Set(ByVal value As Boolean)
                _canClose = value
            End Set
        End Property

        Public Sub Show(ByVal smartPart As Object) Implements IWorkspace.Show
            Show(smartPart, New DialogSmartPartInfo())
        End Sub

        Public Sub Show(ByVal smartPart As Object, ByVal smartPartInfo As ISmartPartInfo) Implements IWorkspace.Show
            Dim part As Control = DirectCast(smartPart, Control)
            Using window As New Form()
                window.Text = If(smartPartInfo Is Nothing, String.Empty, smartPartInfo.Title)
                window.FormBorderStyle = FormBorderStyle.FixedDialog
                window.MaximizeBox = False
                window.MinimizeBox = False
                window.ShowInTaskbar = False
                window.StartPosition = If(_owner Is Nothing, FormStartPosition.CenterScreen, FormStartPosition.CenterParent)
                window.ClientSize = New Size(part.Width, part.Height)
                If TypeOf part Is Form Then
                    AddHandler DirectCast(part, Form).FormClosed, Sub(s, e) window.Close()
                End If
                AddHandler part.Disposed, Sub(s, e) window.Close()
                ' Mono's modal loop disables every other open form, the smart part inside the window too.
                AddHandler window.Shown, Sub(s, e) part.Enabled = True
                AddHandler window.FormClosing, Sub(s As Object, e As FormClosingEventArgs)
                                                   If e.CloseReason = CloseReason.UserClosing AndAlso Not _canClose AndAlso Not part.IsDisposed Then
                                                       e.Cancel = True
                                                   End If
                                               End Sub
                part.Dock = DockStyle.Fill
                window.Controls.Add(part)
                part.Visible = True
                _windows(smartPart) = window
                Try
                    window.ShowDialog(_owner)
                Finally
                    _windows.Remove(smartPart)
                    If Not part.IsDisposed Then
                        window.Controls.Remove(part)
                    End If
                End Try
            End Using
        End Sub

        Public Sub Close(ByVal smartPart As Object) Implements IWorkspace.Close
            Dim window As Form = Nothing
            If smartPart IsNot Nothing AndAlso _windows.TryGetValue(smartPart, window) Then
                window.Close()
            End If
        End Sub

    End Class

End Namespace
