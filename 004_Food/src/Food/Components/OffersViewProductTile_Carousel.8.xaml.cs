using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using Microsoft.Maui.Layouts;
using JalbeRa;

namespace Food.Components;

public partial class OffersViewProductTile_Carousel : ContentView
{
}
