/*
 * Code-behind for a XAML-defined content view; its constructor only loads the view's compiled
 * markup through InitializeComponent.
 */
using Food.Resources;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Controls;

namespace Food.Components.Account;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class FullscreenCardBarCode_ThunderBucks : CustomContentView
{
	public FullscreenCardBarCode_ThunderBucks()
	{
		InitializeComponent();
	}
}
