Imports System.IO
Imports System.Windows.Forms
Imports TALMEBEX.FoodManagement.Food

''' <summary>From the shell: the full UPC file, written by the module or asked of the server.</summary>
Public Class FullUPCFileJobTests

    Private Shared Sub Submit(ByVal driver As ShellDriver, ByVal withPrices As Boolean, ByVal status As List(Of String))
        driver.WhenShown(Of FullUPCFile)(
            Sub(popup)
                DirectCast(popup.Controls.Find("chkIncludePGP", True).Single(), CheckBox).Checked = withPrices
                DirectCast(popup.Controls.Find("btnSubmit", True).Single(), Button).PerformClick()
                status.Add(DirectCast(popup.Controls.Find("barBaseStatus", True).Single(), StatusStrip).Items(0).Text)
                DirectCast(popup.Controls.Find("btnCancel", True).Single(), Button).PerformClick()
            End Sub)
        driver.Shell.Controls.OfType(Of ToolStrip)().First(Function(t) Not TypeOf t Is StatusStrip).Items("btnFullUPCFile").PerformClick()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub FileOfTheOpenUPCsAndTheirPricesIsWrittenOrItsSendingRequested()
        Using driver As New ShellDriver()
            Dim status As New List(Of String)
            Submit(driver, True, status)

            Dim trace = driver.Server.FileTraces.Single()
            Dim lines As String() = File.ReadAllLines(Path.Combine(ShellDriver.Folder, "upcfiles", trace.FileNm))
            ' The five UPCs in force, each with the price now in force for each of its peer groups
            ' (the Colby Jack ended in 2023).
            Assert.Equal({"00000011110220011", "00000011110220028", "00000070781000049", "00000041556120019", "00000036000201017"},
                         lines.Where(Function(l) l.StartsWith("D4")).Select(Function(l) l.Substring(8, 17)))
            Assert.Equal({"D4", "DP", "DP", "DP", "DP"}, lines.Take(5).Select(Function(l) l.Substring(0, 2)))
            Assert.Equal("DP00000200000011110220011" & "20240101" & "01" & "0000474" & "001", lines(1))
            ' 4.15 + 0.25 x 1.5 = 4.525: a half cent rounds up, as the module formats it.
            Assert.Equal("DP00000300000011110220011" & "20240101" & "02" & "0000453" & "002", lines(2))
            Assert.Equal(16, lines.Length)
            Assert.Equal("16 records written", trace.ProcessRtnDesc)
            Assert.Equal({"File Finished"}, status)

            ' With online delivery the server is asked to send the file.
            Using ShellDriver.SystemParameter("EBT.EBTDeliveryMethod", "Online")
                Submit(driver, False, status)
            End Using
            Assert.Equal("Full UPC file requested", driver.Server.FileTraces.Last().ProcessRtnDesc)
            Assert.Equal(2, driver.Server.FileTraces.Length)
        End Using
    End Sub

    <Fact>
    Public Sub FileIsPricedByTheDefaultTypeWhenNoPricingStateTypeIsSet()
        Using driver As New ShellDriver()
            Dim status As New List(Of String)
            ' The controllers' data without the parameter.
            Using ShellDriver.ControllerData("""Vendor.PricingStateType""", """Vendor.Unset""")
                Submit(driver, True, status)
            End Using

            Assert.Equal({"File Finished"}, status)
            Dim trace = driver.Server.FileTraces.Single()
            Dim lines As String() = File.ReadAllLines(Path.Combine(ShellDriver.Folder, "upcfiles", trace.FileNm))
            ' Standard deviation pricing: 4.15 + 0.25 x 1.5.
            Assert.Equal("DP00000300000011110220011" & "20240101" & "02" & "0000453" & "002", lines(2))
        End Using
    End Sub

End Class
