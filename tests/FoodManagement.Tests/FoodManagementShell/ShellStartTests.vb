Imports System.Windows.Forms
Imports FoodManagementServer
Imports TALMEBEX.FoodManagement.Food

''' <summary>The module started by its shell: the Food categories node opens the categories, loaded from the server.</summary>
Public Class ShellStartTests

    <Fact>
    Public Sub CategoriesNodeShowsTheCataloguesCategoriesAndTheShellClosesCleanly()
        Using driver As New ShellDriver()
            driver.SelectNode("nodeCategory")

            Dim view As FoodCategoryView = driver.View(Of FoodCategoryView)()
            Dim expected = New FoodManagementService().GetFoods().FoodCategoryList.Select(Function(c) c.CategoryNr.ToString("00") & " " & c.Name)
            Assert.Equal(expected, ShellDriver.NavigatorItems(view))
            Assert.Equal("Ready", driver.Status)

            Assert.True(driver.CloseShell())
            Assert.True(view.IsDisposed)
        End Using
    End Sub

End Class
