/*
 * A ScrollView that, when constructed, applies the style service's default style, leaving Style
 * unchanged if the service or style is null.
 */
using JalbeRa.Services;

namespace JalbeRa.Controls;

[XamlCompilation(XamlCompilationOptions.Compile)]
public class ZoomScrollView : ScrollView
{
	protected static IDefaultStyleService _defaultStyleService
		=> DependencyService.Get<IDefaultStyleService>();

	public ZoomScrollView()
	{
		var defaultStyle = _defaultStyleService?.GetDefaultStyle<ZoomScrollView>(this);

		if (defaultStyle is not null)
		{
			Style = defaultStyle;
		}
	}
}
