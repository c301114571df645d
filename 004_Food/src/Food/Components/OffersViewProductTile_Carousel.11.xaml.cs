namespace Food.Components;

using Microsoft.Maui.Controls;
using FFImageLoading.Maui;

public partial class OffersViewProductTile_Carousel : ContentView
{
}
