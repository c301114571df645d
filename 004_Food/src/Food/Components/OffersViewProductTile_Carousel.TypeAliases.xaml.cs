using Microsoft.Maui.Controls.Xaml;
using System.Collections.Concurrent;
using System = global::System;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Shapes;
using Microsoft.Maui.Controls.PlatformConfiguration;
using Thickness = Microsoft.Maui.Thickness;
using Point = Microsoft.Maui.Graphics.Point;
using Size = Microsoft.Maui.Graphics.Size;

namespace Food.Components;

public partial class OffersViewProductTile_Carousel : ContentView
{
}
