Imports System.Windows.Forms
Imports TALMEBEX.FoodManagement.Food

''' <summary>From the shell: a container's prices per peer group.</summary>
Public Class ContainerPeerGroupPricingJobTests

    <Fact>
    Public Sub PricesAreAddedForEveryPeerGroupCheckedForTheirDatesAndSaved()
        Using driver As New ShellDriver()
            driver.SelectNode("nodePeerGroupPricing")
            Dim view As ContainerPeerGroupPricingView = driver.View(Of ContainerPeerGroupPricingView)()
            Dim grid As DataGridView = driver.Find(Of DataGridView)("grdPeerGroupPricing")
            Assert.Equal(4, grid.RowCount)

            ' A row added in the full history needs its peer group; removed again after the confirmation.
            ShellDriver.Click(view, "rdoPeerGroupHistory")
            ShellDriver.Click(view, "btnAddRow")
            Assert.Equal(5, grid.RowCount)
            Assert.Contains("PG# is required.", driver.Messages)
            driver.Answer("Yes")
            ShellDriver.Click(view, "btnRemoveRow")
            Assert.Equal({"Delete the selected Peer Group Pricing Entry?"}, driver.MessageBoxes)
            Assert.Equal(4, grid.RowCount)

            ' One new row for each peer group, effective today: the most recent prices.
            ShellDriver.Click(view, "btnAddRowsForAllPeerGroups")
            Assert.Equal(4, grid.RowCount)
            Assert.All(grid.Rows.Cast(Of DataGridViewRow)(), Sub(r) Assert.Equal(Today, CDate(r.Cells("dtmEffectiveDate").Value)))

            ' A second price of peer group 1 on a day it already has one is refused.
            ShellDriver.EditCell(grid, 0, "dtmEffectiveDate", #1/1/2024#)
            Assert.Contains("Container Peer Group Pricing for peer group 1 effective 01/01/2024 is entered more than once.", driver.Messages)
            ShellDriver.EditCell(grid, 0, "dtmEffectiveDate", Today.AddDays(1))

            For row As Integer = 0 To 3
                ShellDriver.EditCell(grid, row, "txtPrice", (4.4D + row / 10D).ToString())
            Next
            driver.Save()
            Assert.Empty(driver.MessageBoxes.Skip(1))
            Dim prices = driver.Server.GetFoods().FoodCategoryList(0).ProductList(0).ProdContainerList(0).ContainerPeerGroupList
            Assert.Equal(8, prices.Length)
            Assert.Equal(4.4D, prices.Single(Function(p) p.EffectiveDt.Date = Today.AddDays(1)).PriceAmt)
        End Using
    End Sub

    ' Escape right after the rows are added for all peer groups leaves the date cell they open in; the focus stays in
    ' the grid, so the prices the user types next go into the new rows.
    <Fact>
    Public Sub EscapeAfterAddingRowsForAllPeerGroupsLeavesTheGridToTypeIn()
        Using driver As New ShellDriver()
            driver.SelectNode("nodePeerGroupPricing")
            Dim view As ContainerPeerGroupPricingView = driver.View(Of ContainerPeerGroupPricingView)()
            Dim grid As DataGridView = driver.Find(Of DataGridView)("grdPeerGroupPricing")
            ShellDriver.Click(view, "btnAddRowsForAllPeerGroups")
            Assert.True(grid.IsCurrentCellInEditMode)
            ShellDriver.PressKey(view, Keys.Escape)
            Assert.False(grid.IsCurrentCellInEditMode)
            Assert.True(grid.ContainsFocus)
        End Using
    End Sub

    ' Where the pricing state type has no value, prices are by standard deviation: the WIC 50% row takes factor 0.
    <Fact>
    Public Sub RowsForAllPeerGroupsAreAddedWhereThePricingStateTypeHasNoValue()
        Using ShellDriver.ControllerData("<Parameter name=""Vendor.PricingStateType"" character=""SD"" />", "<Parameter name=""Vendor.PricingStateType"" />")
            Using driver As New ShellDriver()
                driver.SelectNode("nodePeerGroupPricing")
                Dim view As ContainerPeerGroupPricingView = driver.View(Of ContainerPeerGroupPricingView)()
                Dim grid As DataGridView = driver.Find(Of DataGridView)("grdPeerGroupPricing")
                ShellDriver.Click(view, "btnAddRowsForAllPeerGroups")
                ShellDriver.EditCell(grid, 3, "txtPrice", "4.59")
                Assert.Empty(driver.Messages)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ACategoryWithoutSubcategoryHasNoContainerToPrice()
        Using driver As New ShellDriver()
            driver.AddJuiceCategory()
            driver.SelectNode("nodePeerGroupPricing")
            Dim view As ContainerPeerGroupPricingView = driver.View(Of ContainerPeerGroupPricingView)()
            ShellDriver.ClickNavigator(view, "<", "bngPrimary")
            ShellDriver.ClickNavigator(view, ">", "bngPrimary")
            Assert.Equal(0, driver.Find(Of DataGridView)("grdPeerGroupPricing").RowCount)
            Assert.False(view.Controls.Find("btnAddRowsForAllPeerGroups", True).Single().Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub SavedPricesStayShownOnTheirContainer()
        Using driver As New ShellDriver()
            driver.SelectNode("nodePeerGroupPricing")
            Dim view As ContainerPeerGroupPricingView = driver.View(Of ContainerPeerGroupPricingView)()
            ShellDriver.ClickNavigator(view, ">", "bngPrimary")
            Dim grid As DataGridView = driver.Find(Of DataGridView)("grdPeerGroupPricing")
            ShellDriver.Click(view, "btnAddRowsForAllPeerGroups")
            For row As Integer = 0 To 3
                ShellDriver.EditCell(grid, row, "txtPrice", (5.19D + row / 10D).ToString())
            Next
            driver.Save()
            Assert.Empty(driver.MessageBoxes)
            Assert.Equal("Cheese", DirectCast(view, IContainerPeerGroupView).CurrentBoundCategory.Name)
            Assert.Equal("000 Cheese, Block", ShellDriver.ToolText(view, "cboSubcategoryNavigator"))
            Assert.Equal({"5.19000", "5.29000", "5.39000", "5.49000"}, grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("txtPrice").FormattedValue)).OrderBy(Function(p) p))
        End Using
    End Sub

    ' A peer group no longer active still filters the full history; a row added there has no peer group yet.
    <Fact>
    Public Sub RowAddedWhileAnInactivePeerGroupFiltersIsShownToChooseItsPeerGroup()
        Using driver As New ShellDriver()
            Dim foods = driver.Server.GetFoods()
            Dim inactive = foods.PeerGroupList.Single(Function(p) p.PeerGroupNumber = 3)
            inactive.Status = "I"
            inactive.isChanged = True
            driver.Server.SaveFoods(foods)
            driver.SelectNode("nodePeerGroupPricing")
            Dim view As ContainerPeerGroupPricingView = driver.View(Of ContainerPeerGroupPricingView)()
            Dim grid As DataGridView = driver.Find(Of DataGridView)("grdPeerGroupPricing")
            ShellDriver.Click(view, "rdoPeerGroupHistory")
            ShellDriver.Pick(view, "cboPeerGroup", "3")
            ShellDriver.Click(view, "btnAddRow")
            Assert.Equal(5, grid.RowCount)
            Assert.Equal(4, grid.CurrentRow.Index)
            Assert.Contains("PG# is required.", driver.Messages)
        End Using
    End Sub

    ' With no peer group active there is no row to add, and Cheese, priced only from next year, shows none today.
    <Fact>
    Public Sub AddingRowsForAllPeerGroupsWhereNoneIsActiveLeavesTheGridEmpty()
        Using driver As New ShellDriver()
            Dim foods = driver.Server.GetFoods()
            For Each peerGroup In foods.PeerGroupList
                peerGroup.Status = "I"
                peerGroup.isChanged = True
            Next
            Dim price = foods.FoodCategoryList(1).ProductList(0).ProdContainerList(0).ContainerPeerGroupList.Single()
            price.EffectiveDt = New DateTimeOffset(Today.AddYears(1))
            price.isChanged = True
            driver.Server.SaveFoods(foods)
            driver.SelectNode("nodePeerGroupPricing")
            Dim view As ContainerPeerGroupPricingView = driver.View(Of ContainerPeerGroupPricingView)()
            ShellDriver.ClickNavigator(view, ">", "bngPrimary")
            ShellDriver.Click(view, "btnAddRowsForAllPeerGroups")
            Assert.Equal(0, driver.Find(Of DataGridView)("grdPeerGroupPricing").RowCount)
        End Using
    End Sub

End Class
