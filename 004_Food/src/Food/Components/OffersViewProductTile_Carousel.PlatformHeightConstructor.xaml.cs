namespace Food.Components;

using Microsoft.Maui.Controls;
using FFImageLoading.Maui;

using Food.Infrastructure;
using Food.Settings;
using Food.Components.Images;
using OperationState = Food.Infrastructure.OperationState;

public partial class OffersViewProductTile_Carousel : ContentView
{
    public OffersViewProductTile_Carousel()
    {
        InitializeComponent();

#if IOS
		// iOS-specific height setting
		double x = 165;
#else
        // Android-specific height setting
        double x = 210;
#endif

        System.Diagnostics.Debug.WriteLine($"Platform height set to: {x}");
    }
}
