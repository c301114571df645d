/*
 * Pairs any given string with a true flag in a two-element tuple.
 */
using Microsoft.Maui.Controls;

namespace Food.Components;

/// <summary>
/// Code-behind for OffersViewProductTile_Carousel.xaml.
/// </summary>
public partial class OffersViewProductTile_Carousel : ContentView
{
    private sealed partial class TileHelpers
    {
        /// <summary>
        /// The value passes through unchanged, even null or empty; "A" yields ("A", true).
        /// </summary>
        private static (string, bool) ToEnabledEntry(string value)
        {
            return (value, true);
        }
    }
}
