Imports System.Windows.Forms
Imports TALMEBEX.FoodManagement.Food

''' <summary>The size calculator of the container details: a quantity of a unit in ounces.</summary>
Public Class CalculateSizeTests

    ''' <summary>
    ''' Factors worked from the cases: 16 ounces per pound, 128 per gallon, 64 per half gallon,
    ''' 0.03527 per gram, 0.03381 per milliliter and 33.81402 per liter; unit 0 and a blank quantity
    ''' both give 0.
    ''' </summary>
    <Theory>
    <InlineData(CalculateSizePopUp.UnitType.Pounds, "3", 48.0)>
    <InlineData(CalculateSizePopUp.UnitType.Gallons, "2", 256.0)>
    <InlineData(CalculateSizePopUp.UnitType.HalfGallons, "1.5", 96.0)>
    <InlineData(CalculateSizePopUp.UnitType.Grams, "100", 3.527)>
    <InlineData(CalculateSizePopUp.UnitType.Milliliters, "500", 16.905)>
    <InlineData(CalculateSizePopUp.UnitType.Liters, "2", 67.62804)>
    <InlineData(0, "5", 0.0)>
    <InlineData(CalculateSizePopUp.UnitType.Pounds, "", 0.0)>
    Public Sub QuantityOfAUnitIsGivenInOunces(ByVal unit As Integer, ByVal quantity As String, ByVal ounces As Double)
        ' Showing the popup needs an X display under Mono, and Ensure starts one once for the
        ' whole run.
        ScreenDisplay.Ensure()
        Using popup As New CalculateSizePopUp()
            popup.Show()
            popup.Controls.Find("txtNumber", True).Single().Text = quantity
            DirectCast(popup.Controls.Find("cboUnit", True).Single(), ComboBox).SelectedValue = unit
            ' Result is read after the close button's click, so the conversion must be stored by
            ' that click.
            DirectCast(popup.Controls.Find("btnClose", True).Single(), Button).PerformClick()
            Assert.Equal(CDec(ounces), popup.Result)
        End Using
    End Sub

End Class
