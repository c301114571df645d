/*
 * Exposes a bindable color, with the page as its own binding context, that a toolbar click
 * switches between transparent and StaticResource.AislesDarkBlueColor.
 */
using System;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;
using Microsoft.Maui.Controls.Xaml;
using Food.Resources;

namespace Food.Pages.DebugPages.DesignSystemPages;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class TypographyPage : BaseComponentPage
{
    /// <summary>
    /// Defaults to transparent, which the toggle treats as the off state.
    /// </summary>
    public static readonly BindableProperty LabelBackgroundColorProperty = BindableProperty.Create(
        nameof(LabelBackgroundColor), typeof(Color), typeof(TypographyPage), Colors.Transparent, BindingMode.TwoWay, null, null, null);

    public Color LabelBackgroundColor { get => (Color)GetValue(LabelBackgroundColorProperty); set => SetValue(LabelBackgroundColorProperty, value); }

    public TypographyPage()
	{
        InitializeComponent();

        // Lets the page's XAML bindings reach LabelBackgroundColor directly.
        BindingContext = this;
    }

	/// <summary>
	/// Any color other than the default, not only the blue one, flips back to transparent.
	/// </summary>
	private void ToggleLabelBackgroundToolbarItem_Clicked(object sender, EventArgs e) => LabelBackgroundColor = LabelBackgroundColorProperty.DefaultValue.Equals(LabelBackgroundColor) ? StaticResource.AislesDarkBlueColor : Colors.Transparent;
}
