Imports System.Windows.Forms
Imports TALMEBEX.FoodManagement.Food

''' <summary>From the shell: the check-digit tool of a UPC detail product.</summary>
Public Class CheckDigitToolJobTests

    <Fact>
    Public Sub ToolReplacesAWrongCheckDigitWithTheComputedOne()
        Using driver As New ShellDriver()
            driver.SelectNode("nodeProductDetails")
            Dim view As UPCDetailProductsView = driver.View(Of UPCDetailProductsView)()
            ShellDriver.ClickNavigator(view, "Add")
            ShellDriver.Choose(view, "cboUPCFormat", "UPC-A (12 digits)")
            ' The final 6 is wrong for the body 01111022003, whose check digit is 5.
            ShellDriver.Type(view, "txtUPCNumber", "011110220036")

            Dim shown As String = Nothing
            ' The handler is registered before the link is clicked because the popup opens within
            ' that click. It records the body and the computed digit that the tool shows, then
            ' accepts with OK.
            driver.WhenShown(Of CheckDigitToolPopup)(
                Sub(tool)
                    shown = tool.Controls.Find("txtUPCNumber", True).Single().Text & " " & tool.Controls.Find("lblCheckDigitValue", True).Single().Text
                    DirectCast(tool.Controls.Find("btnOK", True).Single(), Button).PerformClick()
                End Sub)
            ShellDriver.ClickLink(view, "llblCheckDigitTool")

            Assert.Equal("01111022003 5", shown)
            ' After OK the corrected UPC must be in both the bound item and the text box.
            Assert.Equal("011110220035", DirectCast(view, IUPCDetailProductsView).CurrentBoundItem.UPC)
            Assert.Equal("011110220035", view.Controls.Find("txtUPCNumber", True).Single().Text)
            ' Editing another field afterwards must not push an old text-box value back into the
            ' item.
            ShellDriver.Type(view, "txtDescription", "Dairy Best Whole Milk, Quart")
            Assert.Equal("011110220035", DirectCast(view, IUPCDetailProductsView).CurrentBoundItem.UPC)
        End Using
    End Sub

End Class
