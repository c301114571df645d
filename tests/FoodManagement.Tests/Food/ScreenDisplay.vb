''' <summary>
''' WinForms under Mono needs an X display. Without one (as under CI), the first test that shows a view starts
''' Xvfb on a free display for the rest of the test run. A shell watches the test process's pipe and ends Xvfb
''' when the test process goes. Xvfb does not reset when its last client leaves: System.Drawing opens and closes a
''' connection of its own before WinForms opens one, and under load WinForms' connection came during that reset,
''' which closed it or left it unanswered.
''' </summary>
Friend Module ScreenDisplay

    Private _watch As Process

    ''' <summary>Test classes run side by side: one Xvfb is started, and the others wait for its display.</summary>
    Public Sub Ensure()
        SyncLock GetType(ScreenDisplay)
            If Not String.IsNullOrEmpty(Environment.GetEnvironmentVariable("DISPLAY")) Then
                Return
            End If
            Dim errors As String = IO.Path.GetTempFileName()
            _watch = Process.Start(New ProcessStartInfo("sh", "-c ""Xvfb -displayfd 1 -screen 0 1280x1024x24 -nolisten tcp -noreset 2>$0 & x=$!; exec >&-; read line; kill $x; rm $0"" " & errors) With {
                .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
            Dim display As String = _watch.StandardOutput.ReadLine()
            If display Is Nothing Then
                Throw New InvalidOperationException("Xvfb gave no display: " & IO.File.ReadAllText(errors))
            End If
            Environment.SetEnvironmentVariable("DISPLAY", ":" & display)
        End SyncLock
    End Sub

End Module
