Imports System.Reflection
Imports System.Windows.Forms
Imports TALMEBEX.FoodManagement.Food
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities

''' <summary>From the shell: UPC quick search by number and by description, and the jump to the found UPC.</summary>
Public Class UPCQuickSearchJobTests

    ''' <summary>
    ''' Runs one search. It selects the mode radio button, types into the text box shared by both
    ''' modes, clicks Search and returns the colUPC values in grid row order. Find with True also
    ''' searches nested controls, and Single throws if a name is missing or repeated.
    ''' </summary>
    Private Shared Function Search(ByVal view As UPCQuickSearchView, ByVal byDescription As Boolean, ByVal text As String) As String()
        DirectCast(view.Controls.Find(If(byDescription, "rdoDescription", "rdoUPC"), True).Single(), RadioButton).Checked = True
        view.Controls.Find("txtUPCNumber", True).Single().Text = text
        DirectCast(view.Controls.Find("btnSearch", True).Single(), Button).PerformClick()
        Dim grid As DataGridView = DirectCast(view.Controls.Find("grdResults", True).Single(), DataGridView)
        Return grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("colUPC").Value)).ToArray()
    End Function

    <Fact>
    Public Sub SearchesByNumberAndDescriptionAndOpensTheFoundUPC()
        Using driver As New ShellDriver()
            driver.SelectNode("nodeUPCQuickSearch")
            Dim view As UPCQuickSearchView = driver.View(Of UPCQuickSearchView)()

            Assert.Equal({"011110220011", "011110220028"}, Search(view, True, "Whole Milk"))
            Assert.Empty(Search(view, False, "099999999999"))
            ' An unknown number gives no rows and exactly one message.
            Assert.Equal({"No UPC/PLU was found for the search entered."}, driver.Messages)
            Assert.Equal({"041556120026"}, Search(view, False, "041556120026"))
            ' A search that finds a result leaves Messages empty, so the earlier message is not
            ' reported again.
            Assert.Empty(driver.Messages)

            ' A click on the UPC link of the row opens the UPC's details.
            Dim grid As DataGridView = DirectCast(view.Controls.Find("grdResults", True).Single(), DataGridView)
            ' OnCellContentClick is not public, so it is called by reflection to raise a content
            ' click on the UPC cell of row 0.
            GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(grid.Columns("colUPC").Index, 0)})
            ' DoEvents handles pending window messages, so work posted by the click runs before
            ' the node is checked.
            Application.DoEvents()

            Assert.Equal("nodeProductDetails", driver.SelectedNode)
            Dim details As UPCDetailProductsView = driver.View(Of UPCDetailProductsView)()
            Assert.Equal("041556120026", DirectCast(details, IUPCDetailProductsView).CurrentBoundItem.UPC)
        End Using
    End Sub

End Class
