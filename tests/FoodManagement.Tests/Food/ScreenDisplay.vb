''' <summary>
''' WinForms under Mono needs an X display. Without one (as under CI), the first test that shows a view starts
''' Xvfb on a free display for the rest of the test run. A shell watches the test process's pipe and ends Xvfb
''' when the test process goes.
''' </summary>
Friend Module ScreenDisplay

    Private _watch As Process

    ''' <summary>Test classes run side by side: one Xvfb is started, and the others wait for its display.</summary>
    Public Sub Ensure()
        SyncLock GetType(ScreenDisplay)
            If Not String.IsNullOrEmpty(Environment.GetEnvironmentVariable("DISPLAY")) Then
                Return
            End If
            _watch = Process.Start(New ProcessStartInfo("sh", "-c ""Xvfb -displayfd 1 -screen 0 1280x1024x24 -nolisten tcp 2>/dev/null & x=$!; read line; kill $x""") With {
                .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
            Environment.SetEnvironmentVariable("DISPLAY", ":" & _watch.StandardOutput.ReadLine())
        End SyncLock
    End Sub

End Module
