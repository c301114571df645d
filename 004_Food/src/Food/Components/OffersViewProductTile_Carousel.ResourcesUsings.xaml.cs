using Food.Resources;
using FFImageLoading.Maui;
using Food.Application.ViewModels.Offers;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa;

namespace Food.Components;

public partial class OffersViewProductTile_Carousel : ContentView
{
}
