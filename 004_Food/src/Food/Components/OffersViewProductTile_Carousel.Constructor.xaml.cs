/*
 * Sets up the item template of the ItemLayout control in code, once the view has loaded, rather
 * than in XAML. Each item is drawn as a white, red-bordered box holding a centred red label whose
 * text and decorations are bound to a ProductLinePartViewModel item.
 */
using Food.Application.ViewModels.Offers;
using Food.Application.ViewModels.Offers.ProductsCarouselViewModel;

namespace Food.Components
{
    public partial class OffersViewProductTile_Carousel : ContentView
    {
        public OffersViewProductTile_Carousel()
        {
            InitializeComponent();
            // The template is assigned inside Loaded, after InitializeComponent has created
            // ItemLayout, so it is replaced with a new DataTemplate each time Loaded fires.
            this.Loaded += (object? sender, EventArgs e) =>
            {
                // The factory runs once per displayed item, so every item gets its own Label and
                // Border.
                ItemLayout.ItemTemplate = new DataTemplate(() =>
                {
                    var label = new Label()
                    {
                        Margin = new Thickness(12, 0),
                        FontFamily = "FontRoboto700",
                        HorizontalOptions = LayoutOptions.Center,
                        HorizontalTextAlignment = TextAlignment.Center,
                        Style = Food.Resources.StaticStyle.BodySpecialOverline,
                        TextColor = Food.Resources.StaticResource.PrimaryRedColor,
                        VerticalTextAlignment = TextAlignment.Center
                    };

                    // Bind properties to the data properties.
                    label.SetBinding(Label.TextProperty, new Binding(nameof(ProductLinePartViewModel.Text)));
                    // Binding TextDecorations lets each part carry its own styling, such as a
                    // strikethrough.
                    label.SetBinding(Label.TextDecorationsProperty, new Binding(nameof(ProductLinePartViewModel.TextDecorations)));

                    // Zero padding leaves the label's 12-unit horizontal margin as the only
                    // spacing inside the red stroke.
                    return new Border
                    {
                        Padding = 0,
                        Background = Food.Resources.StaticResource.WhiteColor,
                        Stroke = Food.Resources.StaticResource.PrimaryRedColor,
                        Content = label
                    };
                });
            };
        }
    }
}
