/*
 * Code-behind for a carousel product tile view whose layout comes from compiled XAML.
 */
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Controls;

namespace Food.Components
{
    [XamlCompilation(XamlCompilationOptions.Compile)]
    public partial class ProductTile_Carousel : CustomContentView
    {
        public ProductTile_Carousel()
        {
            // Builds the XAML-declared controls, and named elements stay null until this runs.
            InitializeComponent();
        }
    }
}
