namespace Food.Components;

using Microsoft.Maui.Controls;
using FFImageLoading.Maui;

using Food.Infrastructure;
using Food.Settings;
using Food.Components.Images;
using OperationState = Food.Infrastructure.OperationState;

public partial class OffersViewProductTile_Carousel : ContentView
{
}
