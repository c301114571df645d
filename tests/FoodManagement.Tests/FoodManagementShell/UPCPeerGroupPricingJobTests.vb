Imports System.Windows.Forms
Imports TALMEBEX.FoodManagement.Food

''' <summary>From the shell: the prices per peer group of a UPC (EBT).</summary>
Public Class UPCPeerGroupPricingJobTests

    ''' <summary>
    ''' A UPC added on the details screen but not yet saved is carried to the pricing screen. There
    ''' it is priced for each peer group, and one Save stores the UPC together with its four prices.
    ''' </summary>
    <Fact>
    Public Sub NewUPCIsPricedForEveryPeerGroupAndSavedWithItsPrices()
        Using driver As New ShellDriver()
            ' A new UPC of the whole milk container, priced on the next screen before it is saved.
            driver.SelectNode("nodeProductDetails")
            ' These steps only fill in the new UPC's fields on the details screen. Nothing reaches
            ' the server until driver.Save further down.
            Dim details As UPCDetailProductsView = driver.View(Of UPCDetailProductsView)()
            ShellDriver.ClickNavigator(details, "Add")
            ShellDriver.Type(details, "txtDescription", "Dairy Best Whole Milk, Quart")
            ShellDriver.Choose(details, "cboUPCFormat", "UPC-A (12 digits)")
            ShellDriver.Type(details, "txtUPCNumber", "011110220035")
            ShellDriver.Type(details, "txtUnits", "0.25")
            ShellDriver.Pick(details, "cboInfoManufacturer", "Dairy Best Farms")

            driver.SelectNode("nodeEBTPeerGroupPricing")
            Dim view As UPCPeerGroupPricingView = driver.View(Of UPCPeerGroupPricingView)()
            Dim grid As DataGridView = driver.Find(Of DataGridView)("grdPeerGroupPricing")
            ' prices is a lambda so that each call reads the grid rows again after navigation. It
            ' reads FormattedValue, so the prices are compared as the grid displays them, such as
            ' "2.49000".
            Dim prices = Function() grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("txtPrice").FormattedValue)).ToArray()
            ' The screen opens on the UPC the user left, still without prices.
            Assert.Equal("011110220035", DirectCast(view, IUPCPeerGroupPricingView).CurrentBoundItem.UPC)
            Assert.Empty(prices())
            ' The half gallon's prices, read from the server for the UPC shown.
            ShellDriver.ClickNavigator(view, "<")
            ' The expected prices are listed in grid row order, because the comparison is not
            ' sorted.
            Assert.Equal({"2.49000", "2.39000", "2.29000", "2.59000"}, prices())
            ' Moving forward returns to the new UPC, so the rows added next belong to it and not
            ' to the half gallon.
            ShellDriver.ClickNavigator(view, ">")

            ShellDriver.Click(view, "btnAddRowsForAllPeerGroups")
            ' One row is added per peer group, and the test data has four groups.
            Assert.Equal(4, grid.RowCount)
            For row As Integer = 0 To 3
                ' Row is an Integer divided by a Decimal, which gives a Decimal price: row 0 gets
                ' 1.19 and row 3 gets 1.19 + 3/10 = 1.49.
                ShellDriver.EditCell(grid, row, "txtPrice", (1.19D + row / 10D).ToString())
            Next
            driver.Save()
            ' No message box means the save passed without any validation message being shown.
            Assert.Empty(driver.MessageBoxes)
            ' Single fails if the new UPC is missing or was stored twice.
            Dim quart = driver.Server.GetFoods().FoodCategoryList(0).ProductList(0).ProdContainerList(0).DetailProductList.Single(Function(d) d.UPC = "011110220035")
            Assert.Equal("Dairy Best Whole Milk, Quart", quart.Description)
            Dim saved = driver.Server.GetDetailProduct(quart.ID).DetailProductReadOnlyList.Single().DetailProductPeerGroupReadOnlyList
            ' The saved prices are sorted before the comparison, so the order in which the server
            ' returns them is not tested.
            Assert.Equal({1.19D, 1.29D, 1.39D, 1.49D}, saved.Select(Function(p) p.PriceAmt).OrderBy(Function(p) p))
        End Using
    End Sub

    ''' <summary>
    ''' An added category with no subcategory has no UPC to bind. Leaving it for its neighbour shows
    ''' that UPC, and coming back binds nothing again.
    ''' </summary>
    <Fact>
    Public Sub ACategoryWithoutSubcategoryIsShownAndLeftForItsNeighbour()
        Using driver As New ShellDriver()
            driver.AddJuiceCategory()
            driver.SelectNode("nodeEBTPeerGroupPricing")
            Dim view As UPCPeerGroupPricingView = driver.View(Of UPCPeerGroupPricingView)()
            Assert.Null(DirectCast(view, IUPCPeerGroupPricingView).CurrentBoundItem)
            ' The third argument makes the test use the navigator named bngPrimary rather than the
            ' default one.
            ShellDriver.ClickNavigator(view, "<", "bngPrimary")
            Assert.Equal("036000201017", DirectCast(view, IUPCPeerGroupPricingView).CurrentBoundItem.UPC)
            ShellDriver.ClickNavigator(view, ">", "bngPrimary")
            ' Returning clears the current item instead of keeping the neighbour's UPC.
            Assert.Null(DirectCast(view, IUPCPeerGroupPricingView).CurrentBoundItem)
        End Using
    End Sub

    <Fact>
    Public Sub UPCOfTheLastCategoryIsPricedSavedAndStaysShown()
        Using driver As New ShellDriver()
            driver.SelectNode("nodeEBTPeerGroupPricing")
            Dim view As UPCPeerGroupPricingView = driver.View(Of UPCPeerGroupPricingView)()
            ' Two forward steps from where the screen opens reach the third category, the one read
            ' back as FoodCategoryList(2).
            ShellDriver.ClickNavigator(view, ">", "bngPrimary")
            ShellDriver.ClickNavigator(view, ">", "bngPrimary")
            Dim grid As DataGridView = driver.Find(Of DataGridView)("grdPeerGroupPricing")
            ShellDriver.Click(view, "btnAddRowsForAllPeerGroups")
            For row As Integer = 0 To 3
                ' This enters 3.69, 3.79, 3.89 and 3.99.
                ShellDriver.EditCell(grid, row, "txtPrice", (3.69D + row / 10D).ToString())
            Next
            driver.Save()
            Assert.Empty(driver.MessageBoxes)
            ' Single with no predicate requires that container to hold exactly one UPC.
            Dim oats = driver.Server.GetFoods().FoodCategoryList(2).ProductList(0).ProdContainerList(0).DetailProductList.Single()
            Dim saved = driver.Server.GetDetailProduct(oats.ID).DetailProductReadOnlyList.Single().DetailProductPeerGroupReadOnlyList
            ' Only prices effective today are compared, so any earlier prices the UPC holds do not
            ' affect the check.
            Assert.Equal({3.69D, 3.79D, 3.89D, 3.99D}, saved.Where(Function(p) p.EffectiveDt.Date = Today).Select(Function(p) p.PriceAmt).OrderBy(Function(p) p))
            ' The screen stays on the UPC saved.
            Assert.Equal("036000201017", DirectCast(view, IUPCPeerGroupPricingView).CurrentBoundItem.UPC)
            ' The subcategory navigator also still shows the saved UPC's subcategory after the
            ' save.
            Assert.Equal("000 Cereal, Hot", ShellDriver.ToolText(view, "cboSubcategoryNavigator"))
        End Using
    End Sub

    <Fact>
    Public Sub UPCPricedForSomePeerGroupsTakesAPriceForOneMore()
        Using driver As New ShellDriver()
            driver.SelectNode("nodeEBTPeerGroupPricing")
            Dim view As UPCPeerGroupPricingView = driver.View(Of UPCPeerGroupPricingView)()
            ' The Mild Cheddar is priced for peer group 1 only.
            ShellDriver.ClickNavigator(view, ">", "bngPrimary")
            ' History mode with btnAddRow adds a single row for the chosen group, not one row per
            ' group.
            ShellDriver.Click(view, "rdoPeerGroupHistory")
            ShellDriver.Pick(view, "cboPeerGroup", "2")
            ShellDriver.Click(view, "btnAddRow")
            Dim grid As DataGridView = driver.Find(Of DataGridView)("grdPeerGroupPricing")
            ' The added row is the grid's last one, at index RowCount - 1.
            ShellDriver.EditCell(grid, grid.RowCount - 1, "txtPrice", "5.39")
            driver.Save()
            Assert.Empty(driver.MessageBoxes)
            Dim cheddar = driver.Server.GetFoods().FoodCategoryList(1).ProductList(0).ProdContainerList(0).DetailProductList.Single(Function(d) d.UPC = "041556120019")
            Dim saved = driver.Server.GetDetailProduct(cheddar.ID).DetailProductReadOnlyList.Single().DetailProductPeerGroupReadOnlyList
            ' Both prices come back: the existing one and the new 5.39.
            Assert.Equal({5.39D, 5.49D}, saved.Select(Function(p) p.PriceAmt).OrderBy(Function(p) p))
        End Using
    End Sub

End Class
