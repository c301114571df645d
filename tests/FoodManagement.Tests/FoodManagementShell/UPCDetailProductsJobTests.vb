Imports System.Windows.Forms
Imports TALMEBEX.FoodManagement.Food

''' <summary>From the shell: a container's UPC detail products.</summary>
Public Class UPCDetailProductsJobTests

    ''' <summary>
    ''' The steps share one view and build on each other: the filter is set back to active-only
    ''' before Add, and the Cheddar edited later is the record left shown after the unsaved UPC is
    ''' deleted, so moving a step changes what the next assertions see.
    ''' </summary>
    <Fact>
    Public Sub UPCsAreSortedFilteredAddedGivenAPLTypesSavedAndLeadToTheirManufacturer()
        Using driver As New ShellDriver()
            driver.SelectNode("nodeProductDetails")
            Dim view As UPCDetailProductsView = driver.View(Of UPCDetailProductsView)()
            ' By description, each navigator entry is the description followed by the UPC; by UPC
            ' number, the same two Milk records show the UPC first.
            Assert.Equal({"Dairy Best Whole Milk, Gallon 011110220011", "Dairy Best Whole Milk, Half Gallon 011110220028"}, ShellDriver.NavigatorItems(view))
            ShellDriver.Click(view, "rdoByUPCNumber")
            Assert.Equal({"011110220011 Dairy Best Whole Milk, Gallon", "011110220028 Dairy Best Whole Milk, Half Gallon"}, ShellDriver.NavigatorItems(view))
            ' Back to description order, so every later navigator assertion expects the
            ' description-first text.
            ShellDriver.Click(view, "rdoByDescription")

            ' Cheese: the Colby Jack ended in 2023.
            ShellDriver.ClickNavigator(view, ">", "bngPrimary")
            ' The > on bngPrimary moves from Milk to Cheese, where the default active-only filter
            ' lists one UPC; inactive-only shows just the ended Colby Jack, and all shows both, 1
            ' + 1 = 2.
            Assert.Equal({"Dairy Best Mild Cheddar, 16 oz 041556120019"}, ShellDriver.NavigatorItems(view))
            ShellDriver.Click(view, "rdoIncludeInactiveOnly")
            Assert.Equal({"Dairy Best Colby Jack, 16 oz 041556120026"}, ShellDriver.NavigatorItems(view))
            ShellDriver.Click(view, "rdoIncludeAll")
            Assert.Equal(2, ShellDriver.NavigatorItems(view).Length)
            ShellDriver.Click(view, "rdoIncludeActiveOnly")

            ' A new UPC: changing the format of an entered UPC is confirmed first (declined here); without
            ' peer-group prices it can't be saved yet.
            ShellDriver.ClickNavigator(view, "Add")
            ' The list is kept in apl and used again after the new record is deleted, on the saved
            ' Cheddar.
            Dim apl As CheckedListBox = DirectCast(view.Controls.Find("cblAPLType", True).Single(), CheckedListBox)
            ' A new record starts with Standard APL as its only checked type.
            Assert.Equal({"Standard APL"}, apl.CheckedItems.Cast(Of Object)().Select(Function(i) apl.GetItemText(i)))
            ShellDriver.Type(view, "txtDescription", "Dairy Best Swiss, 16 oz")
            ShellDriver.Choose(view, "cboUPCFormat", "UPC-A (12 digits)")
            ShellDriver.Type(view, "txtUPCNumber", "041556120033")
            ' The queued No answers the confirmation that the format change brings up; declining
            ' it keeps the typed UPC, as the next assertions check.
            driver.Answer("No")
            ShellDriver.Choose(view, "cboUPCFormat", "UPC-E (8 digits)")
            ' Single shows this confirmation is the test's first message box: typing the UPC after
            ' the first format choice raised none.
            Assert.Equal("Changing the format clears the UPC/PLU number. Continue?", driver.MessageBoxes.Single())
            Assert.Equal("041556120033", view.Controls.Find("txtUPCNumber", True).Single().Text)
            ShellDriver.Type(view, "txtUnits", "16")
            ShellDriver.Pick(view, "cboInfoManufacturer", "Dairy Best Farms")
            ' The answer is queued before Save because the box comes up during the click;
            ' ShellDriver's timer answers it with the queued text, and a box with nothing queued
            ' would be recorded as Unexpected.
            driver.Answer("OK")
            driver.Save()
            Assert.Equal("Peer group pricing must be entered for the new UPC/PLU 041556120033 before saving.", driver.MessageBoxes.Last())
            ' Yes confirms the delete, which drops the unsaved Swiss and leaves the Mild Cheddar
            ' as the only entry.
            driver.Answer("Yes")
            ShellDriver.ClickNavigator(view, "Delete")
            Assert.Equal("Delete this UPC/PLU?", driver.MessageBoxes.Last())
            Assert.Equal({"Dairy Best Mild Cheddar, 16 oz 041556120019"}, ShellDriver.NavigatorItems(view))

            ' An APL type added to a saved UPC.
            ShellDriver.ClickNavigator(view, "Edit")
            ' Index 1 is the second APL type; the server is expected to hold codes 0001 and 0002,
            ' so the first stays checked and the new one is saved beside it.
            apl.SetItemChecked(1, True)
            driver.Save()
            ' The Cheddar is read back from the server by position: category 1 (Cheese), its first
            ' product and first container, then picked by UPC; OrderBy makes the check independent
            ' of the order the codes are stored in.
            Dim cheddar = driver.Server.GetFoods().FoodCategoryList(1).ProductList(0).ProdContainerList(0).DetailProductList.Single(Function(d) d.UPC = "041556120019")
            Assert.Equal({"0001", "0002"}, cheddar.DetailProductAPLTypeList.Select(Function(t) t.APLTypeCd).OrderBy(Function(c) c))

            ShellDriver.ClickNavigator(view, "Edit")
            ShellDriver.ClickLink(view, "llblInfoManufacturer")
            ' The link is expected to put the Cheddar's manufacturer ID into the root work item's
            ' ManufacturerID state and report the manufacturer's name on the status bar.
            Assert.Equal(cheddar.Man_ID, driver.Shell.RootWorkItem.State("ManufacturerID"))
            Assert.Equal("Manufacturer asked for: Dairy Best Farms", driver.Status)
        End Using
    End Sub

    ''' <summary>
    ''' Under all, the current record is the second of two; the inactive list has only one entry, so
    ''' the view is expected to show that entry, the Colby Jack.
    ''' </summary>
    <Fact>
    Public Sub IncludeSwitchesFromTheLastOfAllUPCsToTheShorterInactiveList()
        Using driver As New ShellDriver()
            driver.SelectNode("nodeProductDetails")
            Dim view As UPCDetailProductsView = driver.View(Of UPCDetailProductsView)()
            ShellDriver.ClickNavigator(view, ">", "bngPrimary")
            ' The Mild Cheddar shown stays current: the second of all the Cheese UPCs.
            ShellDriver.Click(view, "rdoIncludeAll")
            ShellDriver.Click(view, "rdoIncludeInactiveOnly")
            Assert.Equal("Dairy Best Colby Jack, 16 oz", view.Controls.Find("txtDescription", True).Single().Text)
        End Using
    End Sub

    <Fact>
    Public Sub IncludeSwitchesFromAnEmptyInactiveListBackToTheActiveUPCs()
        Using driver As New ShellDriver()
            driver.SelectNode("nodeProductDetails")
            Dim view As UPCDetailProductsView = driver.View(Of UPCDetailProductsView)()
            ' Milk has no inactive UPC.
            ShellDriver.Click(view, "rdoIncludeInactiveOnly")
            ' The inactive filter leaves Milk with an empty list; going back to active-only must
            ' show the first active UPC, the Gallon, again.
            Assert.Empty(ShellDriver.NavigatorItems(view))
            ShellDriver.Click(view, "rdoIncludeActiveOnly")
            Assert.Equal("Dairy Best Whole Milk, Gallon", view.Controls.Find("txtDescription", True).Single().Text)
        End Using
    End Sub

    <Fact>
    Public Sub ACategoryWithoutSubcategoryIsShownAndLeftForItsNeighbour()
        Using driver As New ShellDriver()
            driver.AddJuiceCategory()
            driver.SelectNode("nodeProductDetails")
            Dim view As UPCDetailProductsView = driver.View(Of UPCDetailProductsView)()
            ' AddJuiceCategory saves category 07 with no subcategory, and the view is expected to
            ' open bound to it, read through the view's interface.
            Assert.Equal("Juice", DirectCast(view, IUPCDetailProductsView).CurrentBoundCategory.Name)
            Assert.Empty(ShellDriver.NavigatorItems(view))
            ' No container to add a UPC to.
            Assert.False(ShellDriver.NavigatorButton(view, "Add").Enabled)
            ' Going back from Juice reaches Cereal, whose one active UPC is Harvest Quick Oats.
            ShellDriver.ClickNavigator(view, "<", "bngPrimary")
            Assert.Equal({"Harvest Quick Oats, 18 oz 036000201017"}, ShellDriver.NavigatorItems(view))
            ' Cereal has no inactive UPC: an empty container list, left for Juice and back.
            ShellDriver.Click(view, "rdoIncludeInactiveOnly")
            ShellDriver.ClickNavigator(view, ">", "bngPrimary")
            ShellDriver.ClickNavigator(view, "<", "bngPrimary")
            ' With Cereal's inactive list empty, moving to Juice and back and then switching to
            ' all must bind Harvest Quick Oats again.
            ShellDriver.Click(view, "rdoIncludeAll")
            Assert.Equal("036000201017", DirectCast(view, IUPCDetailProductsView).CurrentBoundItem.UPC)
        End Using
    End Sub

    <Fact>
    Public Sub ACategoryWithoutUPCShowsNoUPCFields()
        Using driver As New ShellDriver()
            driver.AddJuiceCategory()
            driver.SelectNode("nodeProductDetails")
            Dim view As UPCDetailProductsView = driver.View(Of UPCDetailProductsView)()
            Assert.Equal("", view.Controls.Find("txtDescription", True).Single().Text)
            ShellDriver.ClickNavigator(view, "<", "bngPrimary")
            Assert.Equal("Harvest Quick Oats, 18 oz", view.Controls.Find("txtDescription", True).Single().Text)
            ShellDriver.ClickNavigator(view, ">", "bngPrimary")
            ' After Cereal's fields were shown, moving back to Juice must clear all three rather
            ' than keep Cereal's values.
            Assert.Equal({"", "", ""}, {"txtDescription", "txtUPCNumber", "txtBenefitDescription"}.Select(Function(name) view.Controls.Find(name, True).Single().Text))
        End Using
    End Sub

    <Fact>
    Public Sub AddIsOfferedOnAContainerWithoutUPCReachedFromACategoryWithoutSubcategory()
        Using driver As New ShellDriver()
            driver.AddJuiceCategory()
            driver.SelectNode("nodeProductDetails")
            Dim view As UPCDetailProductsView = driver.View(Of UPCDetailProductsView)()
            ' From Juice to Cereal, whose container has no inactive UPC.
            ShellDriver.Click(view, "rdoIncludeInactiveOnly")
            ShellDriver.ClickNavigator(view, "<", "bngPrimary")
            Assert.Empty(ShellDriver.NavigatorItems(view))
            ' Juice has no container, so Add is disabled there; Cereal has one, so Add is offered
            ' though the inactive filter shows no UPC.
            Assert.True(ShellDriver.NavigatorButton(view, "Add").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub UPCOfTheLastCategoryIsSavedAndStaysShownBesideTheOtherCategories()
        Using driver As New ShellDriver()
            driver.SelectNode("nodeProductDetails")
            Dim view As UPCDetailProductsView = driver.View(Of UPCDetailProductsView)()
            ' EditAndSaveOnCereal presses > twice on the category navigator, Milk to Cheese to
            ' Cereal, the last of the three categories.
            driver.EditAndSaveOnCereal(view, "txtDescription", "Harvest Quick Oats, 18 oz canister")
            ' An empty list means no message box came up, expected or not.
            Assert.Empty(driver.MessageBoxes)
            ' FoodCategoryList(2) is Cereal, the third category, matching the two > presses.
            Assert.Equal("Harvest Quick Oats, 18 oz canister", driver.Server.GetFoods().FoodCategoryList(2).ProductList(0).ProdContainerList(0).DetailProductList.Single().Description)
            Assert.Equal({"Harvest Quick Oats, 18 oz canister 036000201017"}, ShellDriver.NavigatorItems(view))
            ' The category navigator still lists all three categories, each number formatted to
            ' two digits.
            Assert.Equal({"01 Milk", "02 Cheese", "05 Cereal"}, ShellDriver.NavigatorItems(view, "bngPrimary"))
        End Using
    End Sub

    <Fact>
    Public Sub APLTypeSelectedAndCheckedIsSavedBesideTheOnesChecked()
        Using driver As New ShellDriver()
            driver.SelectNode("nodeProductDetails")
            Dim view As UPCDetailProductsView = driver.View(Of UPCDetailProductsView)()
            ShellDriver.ClickNavigator(view, "Edit")
            ' As the user clicks it: Medical APL is selected, another field is clicked, and back in the list the
            ' selected Medical APL is checked.
            Dim apl As CheckedListBox = DirectCast(view.Controls.Find("cblAPLType", True).Single(), CheckedListBox)
            ' Selecting index 1, leaving the list and checking the item after coming back follows
            ' the user's clicks; the DoEvents calls let the focus and selection events run between
            ' the steps.
            apl.Focus()
            apl.SelectedIndex = 1
            view.SelectNextControl(apl, True, True, True, True)
            Application.DoEvents()
            apl.Focus()
            apl.SetItemChecked(1, True)
            Application.DoEvents()
            driver.Save()
            ' Category 0 is Milk; the Gallon is picked by its UPC, and its saved codes are
            ' expected to be 0001 and the newly checked 0002.
            Dim gallon = driver.Server.GetFoods().FoodCategoryList(0).ProductList(0).ProdContainerList(0).DetailProductList.Single(Function(d) d.UPC = "011110220011")
            Assert.Equal({"0001", "0002"}, gallon.DetailProductAPLTypeList.Select(Function(t) t.APLTypeCd).OrderBy(Function(c) c))
        End Using
    End Sub

End Class
