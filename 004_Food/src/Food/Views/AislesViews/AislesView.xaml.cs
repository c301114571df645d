/*
 * Builds the item template for an aisle list, where each row is a two-column grid with a
 * full-width button behind a glyph image and a name label, all bound to an AisleViewModel. Clicks
 * go to AisleButton_Clicked, and the button carries the aisle Id.
 */
using Food.Application.ViewModels.Aisles;
using Food.Resources;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Internals;
using JalbeRa.Controls;

namespace Food.Views.AislesViews
{
	public partial class AislesView : JalbeRa.Controls.CustomContentView
	{
		private DataTemplate CreateAisleTemplate()
		{
			// The factory runs once per item, so each row gets its own controls.
			return new DataTemplate(() =>
			{
				var grid = new Grid
				{
					Margin = new Thickness(0, 4),
					Padding = new Thickness(0),
					ColumnSpacing = 16,
					ColumnDefinitions = new ColumnDefinitionCollection(
						new ColumnDefinition(new GridLength(72)),
						new ColumnDefinition(GridLength.Star))
				};

				var aisleButton = new CustomButton
				{
					StyleId = "AisleButton",
					CornerRadius = 36,
					Style = StaticStyle.TransparentButton
				};
				// A separate name scope per grid lets every row register "AisleButton" without
				// name clashes.
				var nameScope = new NameScope();
				NameScope.SetNameScope(grid, nameScope);
				((INameScope)nameScope).RegisterName("AisleButton", aisleButton);

				// Spanning both columns makes the whole row tappable, and the image and label are
				// input transparent so taps reach the button.
				Grid.SetColumnSpan(aisleButton, 2);
				aisleButton.SetBinding(Metadata.IterationObjectProperty, new Binding(nameof(AisleViewModel.Id)));
				aisleButton.SetValue(CustomButton.BackgroundPressedColorProperty, StaticResource.BackgroundColor);
				aisleButton.Clicked += AisleButton_Clicked;
				// Taps are ignored while the enclosing AisleView reports IsLockInUse as true.
				aisleButton.SetBinding(VisualElement.InputTransparentProperty,
					new Binding(nameof(AisleView.IsLockInUse),
						source: new RelativeBindingSource(RelativeBindingSourceMode.FindAncestor, typeof(AisleView))));
				grid.Children.Add(aisleButton);

				var glyphImage = new Image
				{
					HeightRequest = 70,
					InputTransparent = true
				};
				glyphImage.SetBinding(Image.SourceProperty, new Binding(nameof(AisleViewModel.Glyph)));
				grid.Children.Add(glyphImage);

				var nameLabel = new Label
				{
					InputTransparent = true,
					Style = StaticStyle.BodyMediumM,
					VerticalOptions = LayoutOptions.Center
				};
				// The label sits in the star column beside the 72-unit glyph column.
				Grid.SetColumn(nameLabel, 1);
				nameLabel.SetBinding(Label.TextProperty, new Binding(nameof(AisleViewModel.Name)));
				grid.Children.Add(nameLabel);

				return grid;
			});
		}
	}
}
