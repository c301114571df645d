Imports System.Windows.Forms
Imports TALMEBEX.FoodManagement.Food

''' <summary>
''' Job V3 from the shell: the subcategories of a category. With the delivery method FI they are edited in
''' FoodSubcategoryView; with EBT, FoodSubcategoryContainerView edits each with its container.
''' </summary>
Public Class FoodSubcategoryJobTests

    <Fact>
    Public Sub FISubcategoriesAreEditedAddedAndLeadToTheirManufacturer()
        Using ShellDriver.SystemParameter("System.FoodBenefitDeliveryMethod", "FI")
            Using driver As New ShellDriver()
                ' The tree offers the subcategories of the delivery method in force only.
                Assert.Empty(driver.Find(Of TreeView)("tvNavigation").Nodes.Find("nodeSubcategoryDetails", True))
                driver.SelectNode("nodeSubcategory")
                Dim view As FoodSubcategoryView = driver.View(Of FoodSubcategoryView)()
                Assert.Equal({"001 Milk, Whole", "002 Milk, Low Fat"}, ShellDriver.NavigatorItems(view))

                ShellDriver.ClickNavigator(view, "Edit")
                ShellDriver.Type(view, "txtSubcategory", "Milk, Whole Vitamin D")
                driver.Save()
                Assert.Equal("Milk, Whole Vitamin D", driver.Server.GetFoods().FoodCategoryList(0).ProductList(0).Name)

                ShellDriver.ClickNavigator(view, "Add")
                ShellDriver.Type(view, "txtSubcategoryNumber", "3")
                ShellDriver.Type(view, "txtSubcategory", "Milk, Skim")
                ShellDriver.Type(view, "txtReceiptName", "SKIM MILK")
                ShellDriver.PickDate(view, "dtmEffectiveDate", Today.AddDays(1))
                ShellDriver.Pick(view, "cboRulesUOM", "Gallons")
                driver.Save()
                Assert.Empty(driver.MessageBoxes)
                Dim skim = driver.Server.GetFoods().FoodCategoryList(0).ProductList.Single(Function(p) p.Name = "Milk, Skim")
                Assert.Equal(3, skim.SubCategoryNr)
                Assert.Equal("GAL", skim.UOMCd)

                ShellDriver.ClickNavigator(view, "<")
                ShellDriver.ClickNavigator(view, "<")
                ShellDriver.ClickNavigator(view, "Edit")
                ShellDriver.ClickLink(view, "llblManufacturer")
                ' Outside formula categories a subcategory has no manufacturer of its own: none is handed on.
                Assert.Equal("Manufacturer asked for: none", driver.Status)
                Assert.Null(driver.Shell.RootWorkItem.State("ManufacturerID"))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub EBTSubcategoryIsAddedWithItsContainerAndPricesAndAnUnsavedOneDeleted()
        Using driver As New ShellDriver()
            Assert.Empty(driver.Find(Of TreeView)("tvNavigation").Nodes.Find("nodeSubcategory", True))
            driver.SelectNode("nodeSubcategoryDetails")
            Dim view As FoodSubcategoryContainerView = driver.View(Of FoodSubcategoryContainerView)()

            ShellDriver.ClickNavigator(view, "Add")
            driver.Answer("Yes")
            ShellDriver.ClickNavigator(view, "Delete")
            Assert.Equal("Delete this Subcategory?", driver.MessageBoxes.Single())
            Assert.Equal({"001 Milk, Whole", "002 Milk, Low Fat"}, ShellDriver.NavigatorItems(view))

            ' Outside formula categories an EBT subcategory has the number 0.
            ShellDriver.ClickNavigator(view, "Add")
            ShellDriver.Type(view, "txtSubcategoryNumber", "0")
            ShellDriver.Type(view, "txtSubcategory", "Milk, Skim")
            ShellDriver.Type(view, "txtReceiptName", "SKIM MILK")
            ShellDriver.PickDate(view, "dtmEffectiveDate", Today.AddDays(1))
            ShellDriver.Pick(view, "cboRulesUOM", "Gallons")
            ShellDriver.Type(view, "txtUnitsPerContainer", "1")
            ShellDriver.Pick(view, "cboUnitOfMeasure", "Gallons")
            ShellDriver.Pick(view, "cboIssuanceLevel", "Whole")
            driver.Save()
            Assert.Equal({"Delete this Subcategory?"}, driver.MessageBoxes)
            Dim skim = driver.Server.GetFoods().FoodCategoryList(0).ProductList.Single(Function(p) p.Name = "Milk, Skim")
            Dim container = skim.ProdContainerList.Single()
            Assert.Equal(1D, container.UnitsPerContainerNr)
            Dim foods = driver.Server.GetFoods()
            Assert.Equal(foods.PeerGroupList.Select(Function(g) g.ID).OrderBy(Function(id) id), container.ContainerPeerGroupList.Select(Function(p) p.PG_ID).OrderBy(Function(id) id))
        End Using
    End Sub

End Class
