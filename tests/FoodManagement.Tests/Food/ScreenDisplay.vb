''' <summary>
''' WinForms under Mono needs an X display. Without one (as under CI), the first test that shows a view starts
''' Xvfb on a free display for the rest of the test run. A shell watches the test process's pipe and ends Xvfb
''' when the test process goes.
''' </summary>
Friend Module ScreenDisplay

    Private _watch As Process

    Public Sub Ensure()
        If Not String.IsNullOrEmpty(Environment.GetEnvironmentVariable("DISPLAY")) Then
            Return
        End If
        _watch = Process.Start(New ProcessStartInfo("sh", "-c ""Xvfb -displayfd 1 -screen 0 1280x1024x24 -nolisten tcp 2>/dev/null & x=$!; read line; kill $x""") With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
        Environment.SetEnvironmentVariable("DISPLAY", ":" & _watch.StandardOutput.ReadLine())
    End Sub

End Module
