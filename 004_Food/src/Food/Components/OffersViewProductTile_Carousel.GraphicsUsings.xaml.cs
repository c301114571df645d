using Food.Application.ViewModels.Offers;
using Microsoft.Maui.Graphics;

namespace Food.Components;

public partial class OffersViewProductTile_Carousel : ContentView
{
}
