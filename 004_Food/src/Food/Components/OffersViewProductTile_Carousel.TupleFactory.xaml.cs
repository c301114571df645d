/*
 * Nests a private helper in the carousel tile view that pairs a string with a true flag.
 */
using Microsoft.Maui.Controls;

namespace Food.Components
{
    public partial class OffersViewProductTile_Carousel : ContentView
    {

        private sealed class TupleFactory
        {
            private static (string, bool) CreateFlaggedPair(string value)
            {
                // The flag is fixed: "x" gives ("x", true), and a null value gives (null, true).
                return (value, true);
            }
        }
    }
}
