Imports System.Windows.Forms
Imports TALMEBEX.FoodManagement.Food

''' <summary>
''' From the shell: the subcategories of a category. With the delivery method FI they are edited in
''' FoodSubcategoryView; with EBT, FoodSubcategoryContainerView edits each with its container.
''' </summary>
Public Class FoodSubcategoryJobTests

    <Fact>
    Public Sub FISubcategoriesAreEditedAddedAndLeadToTheirManufacturer()
        ' FI is in force only inside this scope, and it decides both which tree nodes exist and
        ' which view edits subcategories.
        Using ShellDriver.SystemParameter("System.FoodBenefitDeliveryMethod", "FI")
            Using driver As New ShellDriver()
                ' The tree offers the subcategories of the delivery method in force only.
                Assert.Empty(driver.Find(Of TreeView)("tvNavigation").Nodes.Find("nodeSubcategoryDetails", True))
                driver.SelectNode("nodeSubcategory")
                Dim view As FoodSubcategoryView = driver.View(Of FoodSubcategoryView)()
                ' Milk's two subcategories are listed by three-digit number and name.
                Assert.Equal({"000 Milk, Whole", "002 Milk, Low Fat"}, ShellDriver.NavigatorItems(view))

                ShellDriver.ClickNavigator(view, "Edit")
                ShellDriver.Type(view, "txtSubcategory", "Milk, Whole Vitamin D")
                driver.Save()
                ' The subcategory name is saved as the Name of the category's first product.
                Assert.Equal("Milk, Whole Vitamin D", driver.Server.GetFoods().FoodCategoryList(0).ProductList(0).Name)

                ShellDriver.ClickNavigator(view, "Add")
                ShellDriver.Type(view, "txtSubcategoryNumber", "3")
                ShellDriver.Type(view, "txtSubcategory", "Milk, Skim")
                ShellDriver.Type(view, "txtReceiptName", "SKIM MILK")
                ShellDriver.PickDate(view, "dtmEffectiveDate", Today.AddDays(1))
                ' Gallons is saved as the code GAL.
                ShellDriver.Pick(view, "cboRulesUOM", "Gallons")
                driver.Save()
                Assert.Empty(driver.MessageBoxes)
                ' The new subcategory is found by name in Milk's product list and keeps number 3.
                Dim skim = driver.Server.GetFoods().FoodCategoryList(0).ProductList.Single(Function(p) p.Name = "Milk, Skim")
                Assert.Equal(3, skim.SubCategoryNr)
                Assert.Equal("GAL", skim.UOMCd)

                ' Two moves back from the new subcategory, the third in the list, reach 000 Milk,
                ' Whole.
                ShellDriver.ClickNavigator(view, "<")
                ShellDriver.ClickNavigator(view, "<")
                ShellDriver.ClickNavigator(view, "Edit")
                ShellDriver.ClickLink(view, "llblManufacturer")
                ' Outside formula categories a subcategory has no manufacturer of its own: none is handed on.
                Assert.Equal("Manufacturer asked for: none", driver.Status)
                ' The work item's ManufacturerID state stays empty.
                Assert.Null(driver.Shell.RootWorkItem.State("ManufacturerID"))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub EBTSubcategoryIsAddedWithItsContainerAndPricesAndAnUnsavedOneDeleted()
        Using driver As New ShellDriver()
            ' Under the default method the tree has the EBT node and lacks the FI one.
            Assert.Empty(driver.Find(Of TreeView)("tvNavigation").Nodes.Find("nodeSubcategory", True))
            driver.SelectNode("nodeSubcategoryDetails")
            Dim view As FoodSubcategoryContainerView = driver.View(Of FoodSubcategoryContainerView)()
            ' The last category: the unchanged ones before it leave the lists the screen shows as it saves.
            ShellDriver.ClickNavigator(view, ">", "bngPrimary")
            ShellDriver.ClickNavigator(view, ">", "bngPrimary")

            ShellDriver.ClickNavigator(view, "Add")
            ' Yes is queued for the delete confirmation.
            driver.Answer("Yes")
            ShellDriver.ClickNavigator(view, "Delete")
            Assert.Equal("Delete this Subcategory?", driver.MessageBoxes.Single())
            ' Discarding the unsaved subcategory leaves only Cereal's 000.
            Assert.Equal({"000 Cereal, Hot"}, ShellDriver.NavigatorItems(view))

            ' Outside formula categories an EBT subcategory other than 000 stands only beside the category's 000.
            ShellDriver.ClickNavigator(view, "Add")
            ' Number 1 stands beside the existing 000, as the rule above requires.
            ShellDriver.Type(view, "txtSubcategoryNumber", "1")
            ShellDriver.Type(view, "txtSubcategory", "Cereal, Cold")
            ShellDriver.Type(view, "txtReceiptName", "COLD CEREAL")
            ShellDriver.PickDate(view, "dtmEffectiveDate", Today.AddDays(1))
            ShellDriver.Pick(view, "cboRulesUOM", "Ounces")
            ' The container fields are filled in here: 18 units per container, measured in ounces.
            ShellDriver.Type(view, "txtUnitsPerContainer", "18")
            ShellDriver.Pick(view, "cboUnitOfMeasure", "Ounces")
            ShellDriver.Pick(view, "cboIssuanceLevel", "Whole")
            driver.Save()
            ' The only message box is still the earlier delete confirmation, so the save raised
            ' none.
            Assert.Equal({"Delete this Subcategory?"}, driver.MessageBoxes)
            Assert.Equal({"000 Cereal, Hot", "001 Cereal, Cold"}, ShellDriver.NavigatorItems(view))
            Dim foods = driver.Server.GetFoods()
            ' Category index 2 is Cereal, and the new subcategory owns exactly one container.
            Dim container = foods.FoodCategoryList(2).ProductList.Single(Function(p) p.Name = "Cereal, Cold").ProdContainerList.Single()
            Assert.Equal(18D, container.UnitsPerContainerNr)
            ' The container gets one price per peer group: its sorted PG_ID values must equal the
            ' sorted IDs of all peer groups.
            Assert.Equal(foods.PeerGroupList.Select(Function(g) g.ID).OrderBy(Function(id) id), container.ContainerPeerGroupList.Select(Function(p) p.PG_ID).OrderBy(Function(id) id))
        End Using
    End Sub

    <Fact>
    Public Sub EBTCategoryMovesOnWhileTheLastSubcategoryOfALongerListIsShown()
        Using driver As New ShellDriver()
            driver.SelectNode("nodeSubcategoryDetails")
            Dim view As FoodSubcategoryContainerView = driver.View(Of FoodSubcategoryContainerView)()
            ' The subcategory navigator moves to Milk's second and last subcategory.
            ShellDriver.ClickNavigator(view, ">")
            ' Moving to Cheese must show Cheese's own subcategory, not keep the position reached
            ' in Milk's list.
            ShellDriver.ClickNavigator(view, ">", "bngPrimary")
            Assert.Equal("Cheese, Block", view.Controls.Find("txtSubcategory", True).Single().Text)
        End Using
    End Sub

    <Fact>
    Public Sub SeededEBTSubcategoryIsEdited()
        Using driver As New ShellDriver()
            driver.SelectNode("nodeSubcategoryDetails")
            Dim view As FoodSubcategoryContainerView = driver.View(Of FoodSubcategoryContainerView)()
            ShellDriver.ClickNavigator(view, "Edit")
            ' The receipt name is stored as the product's ShortName.
            ShellDriver.Type(view, "txtReceiptName", "WHOLE MILK D")
            driver.Save()
            Assert.Empty(driver.MessageBoxes)
            Assert.Equal("WHOLE MILK D", driver.Server.GetFoods().FoodCategoryList(0).ProductList(0).ShortName)
        End Using
    End Sub

    ' The first subcategory of a category with none (FI, then EBT with its container) is validated as it is filled
    ' in, as the others are (the name left empty is reported), and is saved with all that was entered.
    <Fact>
    Public Sub FirstSubcategoryOfAnEmptyCategoryIsValidatedAndSavedWhole()
        ' The first part runs under FI; the second, below, runs under the default EBT method.
        Using ShellDriver.SystemParameter("System.FoodBenefitDeliveryMethod", "FI")
            Using driver As New ShellDriver()
                ' The helper leaves the name empty, so the missing name must already be reported.
                Dim view As FoodSubcategoryView = AddJuiceSubcategory(Of FoodSubcategoryView)(driver, "nodeSubcategory", "JUICE")
                Assert.Contains("Subcategory Name is required.", driver.Messages)
                ShellDriver.Type(view, "txtSubcategory", "Juice, Orange")
                driver.Save()
                Assert.Empty(driver.MessageBoxes)
                Dim juice = driver.Server.GetFoods().FoodCategoryList.Single(Function(c) c.Name = "Juice").ProductList.Single()
                ' Fluid Ounces, picked by the helper, is saved as FLOZ.
                Assert.Equal({"Juice, Orange", "FLOZ"}, {juice.Name, juice.UOMCd})
            End Using
        End Using
        ' Outside the FI scope the EBT view is used, and the container fields are filled in as
        ' well.
        Using driver As New ShellDriver()
            Dim view As FoodSubcategoryContainerView = AddJuiceSubcategory(Of FoodSubcategoryContainerView)(driver, "nodeSubcategoryDetails", "JUICE 64OZ")
            ShellDriver.Type(view, "txtUnitsPerContainer", "64")
            ShellDriver.Pick(view, "cboUnitOfMeasure", "Fluid Ounces")
            ShellDriver.Pick(view, "cboIssuanceLevel", "Whole")
            Assert.Contains("Subcategory Name is required.", driver.Messages)
            ShellDriver.Type(view, "txtSubcategory", "Juice, 64 oz")
            driver.Save()
            Assert.Empty(driver.MessageBoxes)
            Dim juice = driver.Server.GetFoods().FoodCategoryList.Single(Function(c) c.Name = "Juice").ProductList.Single()
            Dim container = juice.ProdContainerList.Single()
            ' Both the rules unit and the container unit are saved as FLOZ.
            Assert.Equal({"Juice, 64 oz", "FLOZ", "FLOZ"}, {juice.Name, juice.UOMCd, container.ContainerSizeCd})
            Assert.Equal(64D, container.UnitsPerContainerNr)
        End Using
    End Sub

    <Fact>
    Public Sub FIEditComesBackOnACategoryLeftForOneWithoutSubcategory()
        Using ShellDriver.SystemParameter("System.FoodBenefitDeliveryMethod", "FI")
            Using driver As New ShellDriver()
                driver.AddJuiceCategory()
                driver.SelectNode("nodeSubcategory")
                Dim view As FoodSubcategoryView = driver.View(Of FoodSubcategoryView)()
                ' The view opens on Juice, which has no subcategory to edit, so Edit is disabled.
                Assert.False(ShellDriver.NavigatorButton(view, "Edit").Enabled)
                ShellDriver.ClickNavigator(view, "<", "bngPrimary")
                ' Back on Cereal the navigator lists its one subcategory, and Edit is enabled
                ' again.
                Assert.Equal({"000 Cereal, Hot"}, ShellDriver.NavigatorItems(view))
                Assert.True(ShellDriver.NavigatorButton(view, "Edit").Enabled)
            End Using
        End Using
    End Sub

    ' Food Subcategories (FI) opens on a catalogue that holds no category yet: nothing to edit.
    <Fact>
    Public Sub FISubcategoriesOpenOnACatalogueWithoutCategories()
        ' GetTempFileName creates an empty temporary file, which the trimmed seed below
        ' overwrites.
        Dim catalogue As String = IO.Path.GetTempFileName()
        Dim seed As XDocument = XDocument.Load(IO.Path.Combine(ShellDriver.Folder, "FoodCatalogue.xml"))
        ' Every FoodCategory element under the root is removed, and the rest of the seed catalogue
        ' is kept.
        seed.Root.Elements("FoodCategory").Remove()
        seed.Save(catalogue)
        Using ShellDriver.SystemParameter("System.FoodBenefitDeliveryMethod", "FI")
            Using driver As New ShellDriver()
                ' The proxy service is replaced before the node is selected, so the view loads
                ' from the trimmed catalogue.
                driver.Shell.RootWorkItem.Services.Add(Of TALMEBEX.FoodManagementProxyService.IFoodManagementProxyService)(New FoodManagementServer.FoodManagementService(catalogue))
                driver.SelectNode("nodeSubcategory")
                Dim view As FoodSubcategoryView = driver.View(Of FoodSubcategoryView)()
                Assert.Empty(ShellDriver.NavigatorItems(view, "bngPrimary"))
                ' With no category shown on the primary bar, Edit stays disabled.
                Assert.False(ShellDriver.NavigatorButton(view, "Edit").Enabled)
            End Using
        End Using
        ' The temporary catalogue is deleted once the driver has been disposed.
        IO.File.Delete(catalogue)
    End Sub

    ' Subcategories and Containers opens where System.DirectShipFoodItems is not configured: no direct ship.
    <Fact>
    Public Sub EBTSubcategoriesOpenWithoutTheDirectShipParameter()
        Using ShellDriver.ControllerData("""System.DirectShipFoodItems""", """Unset""")
            Using driver As New ShellDriver()
                driver.SelectNode("nodeSubcategoryDetails")
                Dim view As FoodSubcategoryContainerView = driver.View(Of FoodSubcategoryContainerView)()
                ' With System.DirectShipFoodItems missing, the direct-ship check box stays hidden.
                Assert.False(view.Controls.Find("chkDirectShipCandidate", True).Single().Visible)
            End Using
        End Using
    End Sub

    ''' <summary>Adds the Juice category, opens the view of that node on it and adds its first subcategory: number 0, the
    ''' receipt name, effective tomorrow, rules in fluid ounces; its name is left to the test.</summary>
    Private Shared Function AddJuiceSubcategory(Of T As Control)(ByVal driver As ShellDriver, ByVal node As String, ByVal receiptName As String) As T
        ' Juice comes after the three seeded categories.
        driver.AddJuiceCategory()
        driver.SelectNode(node)
        Dim view As T = driver.View(Of T)()
        ' Three forward moves on the primary bar, one for each category before Juice (Milk,
        ' Cheese, Cereal), bring the view to Juice.
        For i As Integer = 1 To 3
            ShellDriver.ClickNavigator(view, ">", "bngPrimary")
        Next
        ShellDriver.ClickNavigator(view, "Add")
        ' Number 0 makes this the category's 000 subcategory, which any other subcategory needs
        ' beside it.
        ShellDriver.Type(view, "txtSubcategoryNumber", "0")
        ShellDriver.Type(view, "txtReceiptName", receiptName)
        ShellDriver.PickDate(view, "dtmEffectiveDate", Today.AddDays(1))
        ShellDriver.Pick(view, "cboRulesUOM", "Fluid Ounces")
        ' The view is returned in Add with the name still empty, so the caller can check the
        ' required-name message and then type the name.
        Return view
    End Function

End Class
