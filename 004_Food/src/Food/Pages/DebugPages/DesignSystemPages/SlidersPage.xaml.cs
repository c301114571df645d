/*
 * Shows a XAML-defined debug page of sliders whose bindings resolve against the page itself.
 */
using JalbeRa;
using System.Diagnostics.CodeAnalysis;

namespace Food.Pages.DebugPages.DesignSystemPages;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class SlidersPage : BaseComponentPage
{
	public SlidersPage()
	{
		InitializeComponent();
		BindingContext = this;
	}
}
