/*
 * Bottom drawer that shows a description built from a resource template with the person's first
 * and last name filled in, and closes when its button is clicked.
 */
using System;
using Microsoft.Maui.Controls;
using JalbeRa.Controls;

namespace Food.Components.Biometrics;

public partial class BiometricsAlreadyActiveDrawer : BottomDrawer
{
	public static readonly BindableProperty DescriptionProperty = BindableProperty.Create(
		nameof(Description),
		typeof(string),
		typeof(BiometricsAlreadyActiveDrawer));

	public BiometricsAlreadyActiveDrawer(string lastName, string firstName)
	{
		InitializeComponent();

		// Lets the layout's bindings resolve Description on this drawer.
		BiometricsAlreadyActiveDrawerStackLayout.BindingContext = this;

		// Fills the placeholder as first name, then last name, so "Ada", "Lee" gives "Ada Lee".
		Description = Food.Resources.GenericTextResource.BiometricsAlreadyActiveDrawer_Description
			.Replace("{firstAndLastName}", firstName + " " + lastName);
	}

	public string Description
	{
		get => (string)GetValue(DescriptionProperty);
		set => SetValue(DescriptionProperty, value);
	}

	private async void CloseButton_Clicked(object sender, EventArgs e)
	{
		// Runs the close through the shared exception handler, since an async void handler can't
		// pass failures to a caller.
		await CustomContentView.HandleExceptionAsync(async () =>
		{
			await CloseAsync();
		});
	}
}
