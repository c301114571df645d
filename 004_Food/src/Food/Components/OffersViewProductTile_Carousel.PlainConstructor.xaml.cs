/*
 * Constructs the carousel product tile and loads its XAML-declared layout when created.
 */
using Food.Gateway;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using Microsoft.Maui.Layouts;
using JalbeRa;

namespace Food.Components;

public partial class OffersViewProductTile_Carousel : ContentView
{
    public OffersViewProductTile_Carousel()
    {
        // Creates the elements named in XAML, so any code that uses them must run after this.
        InitializeComponent();
    }
}
