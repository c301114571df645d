using Food.Application;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using FFImageLoading.Maui;

namespace Food.Components
{
    public partial class OffersViewProductTile_Carousel:Microsoft.Maui.Controls.ContentView
    {
    }
}
