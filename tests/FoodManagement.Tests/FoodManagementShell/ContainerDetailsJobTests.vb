Imports System.Windows.Forms
Imports TALMEBEX.CodeController.Services
Imports TALMEBEX.FoodManagement.Food

''' <summary>From the shell: a container's details, its unit of measure and the size calculator.</summary>
Public Class ContainerDetailsJobTests

    <Fact>
    Public Sub ContainerTakesAUnitFromTheCodesAndTheCalculatedSize()
        Using driver As New ShellDriver()
            driver.SelectNode("nodeContainerDetails")
            Dim view As ContainerDetailsView = driver.View(Of ContainerDetailsView)()
            ShellDriver.ClickNavigator(view, "Edit")

            Dim units As ComboBox = DirectCast(view.Controls.Find("cboUnitOfMeasure", True).Single(), ComboBox)
            ' The unit combo must list exactly the long descriptions of code list 46 from the code
            ' service, in the same order, as the combo formats them.
            Assert.Equal(New CodeService().GetCodeList(46, True).cCodeList.Select(Function(c) c.LongDc), units.Items.Cast(Of Object)().Select(Function(i) units.GetItemText(i)))
            ' The picked "Half Gallons" is expected to be saved as the code HGAL.
            ShellDriver.Pick(view, "cboUnitOfMeasure", "Half Gallons")

            ' 2 quarts are 64 ounces.
            driver.WhenShown(Of CalculateSizePopUp)(
                Sub(popup)
                    ' The handler fills in two quarts and closes the popup. It must be in place
                    ' before the button below opens it.
                    popup.Controls.Find("txtNumber", True).Single().Text = "2"
                    DirectCast(popup.Controls.Find("cboUnit", True).Single(), ComboBox).SelectedValue = CalculateSizePopUp.UnitType.Quarts
                    DirectCast(popup.Controls.Find("btnClose", True).Single(), Button).PerformClick()
                End Sub)
            ' The calculator's result is expected in Units Per Container.
            DirectCast(view.Controls.Find("btnCalcSizeUnitsPerContainer", True).Single(), Button).PerformClick()
            Assert.Equal("64", view.Controls.Find("txtUnitsPerContainer", True).Single().Text)

            ' The save must raise no message box. The server's first category, product and
            ' container then hold the chosen code and the calculated size.
            driver.Save()
            Assert.Empty(driver.MessageBoxes)
            Dim container = driver.Server.GetFoods().FoodCategoryList(0).ProductList(0).ProdContainerList(0)
            Assert.Equal("HGAL", container.ContainerSizeCd)
            Assert.Equal(64D, container.UnitsPerContainerNr)
        End Using
    End Sub

    <Fact>
    Public Sub ContainerIsSavedAfterTheSubcategoriesAndContainersScreenWasLeft()
        Using driver As New ShellDriver()
            ' The subcategories-and-containers screen is visited and left first; the container
            ' save must still succeed after that.
            driver.SelectNode("nodeSubcategoryDetails")
            driver.SelectNode("nodeContainerDetails")
            Dim view As ContainerDetailsView = driver.View(Of ContainerDetailsView)()
            ' Cheese: the milk container the screen left showed is unchanged, so the save drops it from its list.
            ShellDriver.ClickNavigator(view, ">", "bngPrimary")
            ShellDriver.ClickNavigator(view, "Edit")
            ShellDriver.Type(view, "txtUnitsPerContainer", "2")
            driver.Save()
            Assert.Empty(driver.MessageBoxes)
            ' Category index 1 is Cheese, the one whose container was just edited.
            Assert.Equal(2D, driver.Server.GetFoods().FoodCategoryList(1).ProductList(0).ProdContainerList(0).UnitsPerContainerNr)
        End Using
    End Sub

    <Fact>
    Public Sub AddAndEditStayOnAfterASaveOnTheLastCategory()
        Using driver As New ShellDriver()
            driver.SelectNode("nodeContainerDetails")
            Dim view As ContainerDetailsView = driver.View(Of ContainerDetailsView)()
            ' Cereal: the save drops the unchanged categories before it from the lists the screen shows.
            driver.EditAndSaveOnCereal(view, "txtUnitsPerContainer", "3")
            Assert.Empty(driver.MessageBoxes)
            ' After a save on the last category the navigator must still offer Add and Edit.
            Assert.True(ShellDriver.NavigatorButton(view, "Add").Enabled)
            Assert.True(ShellDriver.NavigatorButton(view, "Edit").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub AddAndEditComeBackOnACategoryLeftForOneWithoutSubcategory()
        Using driver As New ShellDriver()
            ' Juice is added with no subcategory, so it has no container.
            driver.AddJuiceCategory()
            driver.SelectNode("nodeContainerDetails")
            Dim view As ContainerDetailsView = driver.View(Of ContainerDetailsView)()
            ' The screen opens on Juice, which has no subcategory; back to Cereal.
            ShellDriver.ClickNavigator(view, "<", "bngPrimary")
            ' Moving back to Cereal, which has containers, must enable Add and Edit again.
            Assert.True(ShellDriver.NavigatorButton(view, "Add").Enabled)
            Assert.True(ShellDriver.NavigatorButton(view, "Edit").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub SubcategoryListShowsTheSubcategoryAfterASave()
        Using driver As New ShellDriver()
            driver.SelectNode("nodeContainerDetails")
            Dim view As ContainerDetailsView = driver.View(Of ContainerDetailsView)()
            ' Milk has two subcategories: the save reloads the list the view's subcategory navigator shows.
            ShellDriver.ClickNavigator(view, "Edit")
            ShellDriver.Type(view, "txtContainerDescription", "Milk, Whole 1 gal")
            driver.Save()
            Assert.Empty(driver.MessageBoxes)
            ' After the reload the subcategory navigator must show the edited container's
            ' subcategory, the first of Milk's two.
            Assert.Equal("000 Milk, Whole", ShellDriver.ToolText(view, "cboSubcategoryNavigator"))
        End Using
    End Sub

    <Fact>
    Public Sub ContainerDetailsOpenWhereNoDirectShipParameterIsSet()
        ' For this test only, the direct-ship parameter is taken out of the controller data.
        Using ShellDriver.ControllerData("<Parameter name=""System.DirectShipFoodItems"" character=""No"" />", String.Empty)
            Using driver As New ShellDriver()
                driver.SelectNode("nodeContainerDetails")
                Dim view As ContainerDetailsView = driver.View(Of ContainerDetailsView)()
                ' Without the parameter the direct-ship check box stays hidden.
                Assert.False(view.Controls.Find("chkDirectShipCandidate", True).Single().Visible)
            End Using
        End Using
    End Sub

End Class
