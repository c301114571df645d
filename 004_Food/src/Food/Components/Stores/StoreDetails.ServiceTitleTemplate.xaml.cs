/*
 * Builds the view for a service title, a small body-styled label whose text follows the Title
 * property of its binding context.
 */
using Microsoft.Maui.Controls;

using JalbeRa.Controls;

using Food.Resources;

namespace Food.Components.Stores;

public partial class StoreDetails : CustomContentView
{
	private sealed partial class TemplateHost
	{
		internal sealed partial class ServiceTitleTemplate
		{
			internal object LoadDataTemplate()
			{
				var titleLabel = new Label
				{
					Style = StaticStyle.BodySmall
				};
				// The path is resolved at run time against the label's current binding context.
				titleLabel.SetBinding(Label.TextProperty, new Binding("Title"));
				return titleLabel;
			}
		}
	}
}
