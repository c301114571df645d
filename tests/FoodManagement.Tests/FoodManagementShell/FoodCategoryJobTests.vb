Imports System.Windows.Forms
Imports TALMEBEX.FoodManagement.Food

''' <summary>From the shell: browse, edit, add, delete and save the food categories.</summary>
Public Class FoodCategoryJobTests

    <Fact>
    Public Sub CategoriesAreBrowsedEditedAddedDeletedAndSaved()
        Using driver As New ShellDriver()
            driver.SelectNode("nodeCategory")
            Dim view As FoodCategoryView = driver.View(Of FoodCategoryView)()
            ' One move forward from Milk reaches Cheese.
            ShellDriver.ClickNavigator(view, ">")
            Assert.Equal("Cheese", view.Controls.Find("txtCategoryName", True).Single().Text)

            ShellDriver.ClickNavigator(view, "Edit")
            ShellDriver.Type(view, "txtCategoryName", "Cheese, Natural")
            driver.Save()
            ' The server holds the new name, and the navigator lists each category as its
            ' two-digit number followed by its name.
            Assert.Contains("Cheese, Natural", driver.Server.GetFoods().FoodCategoryList.Select(Function(c) c.Name))
            Assert.Equal({"01 Milk", "02 Cheese, Natural", "05 Cereal"}, ShellDriver.NavigatorItems(view))

            ' A new category left empty: the required fields are reported and the save is refused.
            ShellDriver.ClickNavigator(view, "Add")
            ' Add reports the empty required name as soon as the blank record appears, before any
            ' save.
            Assert.Contains("Category Name is required.", driver.Messages)
            ' The queued OK answers the message box that the refused save raises.
            driver.Answer("OK")
            driver.Save()
            Assert.Contains("Category Name is required.", String.Join("|", driver.MessageBoxes))
            ' The server still has three categories, so nothing was saved.
            Assert.Equal(3, driver.Server.GetFoods().FoodCategoryList.Length)
            ' Yes is queued before Delete so the confirmation is accepted and the unsaved category
            ' goes away.
            driver.Answer("Yes")
            ShellDriver.ClickNavigator(view, "Delete")
            Assert.Equal("Delete this Category?", driver.MessageBoxes.Last())
            Assert.Equal(3, ShellDriver.NavigatorItems(view).Length)

            ShellDriver.ClickNavigator(view, "Add")
            ShellDriver.Type(view, "CategoryNumber", "7")
            ShellDriver.Type(view, "txtCategoryName", "Juice")
            ShellDriver.Type(view, "txtShortName", "JUICE")
            ' The saved DateTimeOffset, read in local time, must equal tomorrow at midnight.
            ShellDriver.PickDate(view, "dtmEffectiveDate", Today.AddDays(1))
            driver.Save()
            Dim juice = driver.Server.GetFoods().FoodCategoryList.Single(Function(c) c.Name = "Juice")
            ' CategoryNr is a Byte, so 7 is compared as CByte.
            Assert.Equal(CByte(7), juice.CategoryNr)
            Assert.Equal(Today.AddDays(1), juice.EffectiveDt.LocalDateTime)
            ' Juice appears as 07 Juice after the three existing categories.
            Assert.Equal({"01 Milk", "02 Cheese, Natural", "05 Cereal", "07 Juice"}, ShellDriver.NavigatorItems(view))
        End Using
    End Sub

    ' A new category's empty Effective Date takes the calendar's Today where the date it hides (the one shown last,
    ' here the category saved before it) is today already.
    <Fact>
    Public Sub EmptyEffectiveDateTakesTodayItHidAlready()
        Using driver As New ShellDriver()
            driver.SelectNode("nodeCategory")
            Dim view As FoodCategoryView = driver.View(Of FoodCategoryView)()
            ' Juice is saved effective today first. Eggs then opens with that date already in the
            ' picker, which is the case under test.
            For Each category In {New With {.Nr = "7", .Name = "Juice"}, New With {.Nr = "8", .Name = "Eggs"}}
                ShellDriver.ClickNavigator(view, "Add")
                ShellDriver.Type(view, "CategoryNumber", category.Nr)
                ShellDriver.Type(view, "txtCategoryName", category.Name)
                ShellDriver.Type(view, "txtShortName", category.Name.ToUpper())
                ' Choosing Today must fill the field even though the picker's value does not
                ' change, so no required-date message appears.
                ShellDriver.ChooseToday(view, "dtmEffectiveDate")
                Assert.Equal(Today.ToString("MM/dd/yyyy"), view.Controls.Find("dtmEffectiveDate", True).Single().Text)
                Assert.DoesNotContain("Effective Date is required.", driver.Messages)
                driver.Save()
            Next
            ' Neither save raises a message box, and Eggs is stored effective today.
            Assert.Empty(driver.MessageBoxes)
            Assert.Equal(Today, driver.Server.GetFoods().FoodCategoryList.Single(Function(c) c.Name = "Eggs").EffectiveDt.LocalDateTime)
        End Using
    End Sub

    ' After a move with > the flags still exclude each other in Edit: medical food checked, the voucher can't be.
    <Fact>
    Public Sub MedicalFoodExcludesTheVoucherAfterAMove()
        Using driver As New ShellDriver()
            driver.SelectNode("nodeCategory")
            Dim view As FoodCategoryView = driver.View(Of FoodCategoryView)()
            ShellDriver.ClickNavigator(view, ">")
            ShellDriver.ClickNavigator(view, "Edit")
            ' Once medical food is checked the voucher box is disabled, so the helper skips the
            ' second click.
            ClickCheckBox(view, "chkWICEligibleMedicalFood")
            ClickCheckBox(view, "chkCheckValueVoucher")
            driver.Save()
            Dim cheese = driver.Server.GetFoods().FoodCategoryList.Single(Function(c) c.Name = "Cheese")
            ' MedicalFoodIn must hold True, while CashValueVoucherIn may be empty, which
            ' GetValueOrDefault reads as False.
            Assert.Equal({True, False}, {cheese.MedicalFoodIn.Value, cheese.CashValueVoucherIn.GetValueOrDefault()})
        End Using
    End Sub

    ''' <summary>Clicks the named check box of the view as the user does, where it is enabled.</summary>
    Private Shared Sub ClickCheckBox(ByVal view As Control, ByVal name As String)
        ' Find searches nested controls too, and Single requires exactly one control with that
        ' name.
        Dim box As CheckBox = DirectCast(view.Controls.Find(name, True).Single(), CheckBox)
        ' A disabled box is left untouched, as a user could not click it.
        If Not box.Enabled Then Return
        box.Focus()
        ' CheckBox.OnClick is protected, so it is invoked by reflection. It toggles the check as a
        ' real click does when AutoCheck is on, and it raises Click, which setting Checked would
        ' not.
        GetType(CheckBox).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {EventArgs.Empty})
        ' Moving focus on makes the box lose focus and validate, which is when a binding with the
        ' default update mode writes the value back.
        view.SelectNextControl(box, True, True, True, True)
        ' DoEvents runs the messages queued by the focus change before the test goes on.
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub NavigatorListShowsTheCategoryLeftAfterAnUnsavedOneIsDeleted()
        Using driver As New ShellDriver()
            driver.SelectNode("nodeCategory")
            Dim view As FoodCategoryView = driver.View(Of FoodCategoryView)()
            ShellDriver.ClickNavigator(view, "Add")
            ' Yes is queued so that the delete confirmation is accepted.
            driver.Answer("Yes")
            ShellDriver.ClickNavigator(view, "Delete")
            ' Once the unsaved category is gone, the navigator's combo must show the last saved
            ' category, Cereal.
            Assert.Equal("05 Cereal", ShellDriver.Descendants(Of TALMEBEX.Infrastructure.Layout.BaseNavigator)(view).Single().cboNavigator.Text)
        End Using
    End Sub

End Class
