/*
 * A checkbox demo page whose scroll view binds to the inherited page colors, and whose labels
 * toggle their paired checkboxes when tapped.
 */
using System;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;

namespace Food.Pages.DebugPages.DesignSystemPages;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class CheckBoxesPage : BaseComponentPage
{
    public CheckBoxesPage()
    {
        InitializeComponent();
        // Binding to this page lets XAML reach the base color properties.
        CheckBoxesPageScrollView.BindingContext = this;
    }

    private void FirstLabel_Tapped(object sender, EventArgs e)
    {
        FirstCheckBox.IsChecked = !FirstCheckBox.IsChecked;
    }

    private void SecondLabel_Tapped(object sender, EventArgs e)
    {
        SecondCheckBox.IsChecked = !SecondCheckBox.IsChecked;
    }
}
