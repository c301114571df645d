/*
 * Builds one store-services category group as a vertical stack: a heading bound to the group's
 * Category, the group's services each shown through a title template, then a one-unit separator
 * line.
 */
using Microsoft.Maui.Controls;

namespace Food.Components.Stores;

public partial class StoreDetails : global::JalbeRa.Controls.CustomContentView
{
	private View CreateServicesCategoryGroupView()
	{
		var categoryLabel = new Label
		{
			Style = global::Food.Resources.StaticStyle.H5Label
		};
		categoryLabel.SetBinding(Label.TextProperty, new Binding("Category"));

		var servicesLayout = new StackLayout
		{
			Spacing = 6
		};
		// Binding "." makes the group object itself the items source, so it must be enumerable as
		// well as expose Category.
		servicesLayout.SetBinding(BindableLayout.ItemsSourceProperty, new Binding("."));
		// Each service item gets a fresh view from CreateStoreServiceView.
		BindableLayout.SetItemTemplate(servicesLayout, new DataTemplate(CreateStoreServiceView));

		var separator = new BoxView
		{
			BackgroundColor = global::Food.Resources.StaticResource.StrokeColor,
			HeightRequest = 1
		};

		var groupLayout = new StackLayout
		{
			Spacing = 12
		};
		groupLayout.Children.Add(categoryLabel);
		groupLayout.Children.Add(servicesLayout);
		groupLayout.Children.Add(separator);
		return groupLayout;
	}

	/// <summary>
	/// One service of a category: its title.
	/// </summary>
	private object CreateStoreServiceView() => new TemplateHost.ServiceTitleTemplate().LoadDataTemplate();
}
