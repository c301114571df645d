/*
 * Middle section view of the loading screen; its layout comes from its XAML.
 */
using Food.Application.Services;
using Food.Services.Implementations;

namespace Food.Valrolia.Pages.LoadingPage;

public partial class MiddleSection : ContentView
{
	public MiddleSection()
	{
		InitializeComponent();
	}
}
