/*
 * Builds one aisle button whose content is an image. The image and the button both read the aisle
 * item that the layout gives the button, and a tap on the button goes to Aisle_Clicked.
 */
using Food.Application.ViewModels.Aisles;
using Food.Components;

namespace Food.Views.OffersViews
{
    public partial class Header_ConnectedNotMember
    {
        /// <summary>
        /// The aisles drawn from pictures: each aisle's image (its Glyph) fills the button.
        /// </summary>
        object LoadDataTemplate()
        {
            var image = new CustomImage
            {
                HeightRequest = 70,
                InputTransparent = true,
            };
            // The image takes its context from the AisleButton that encloses it, so its Glyph
            // binding reads the same aisle as the button's Name binding.
            image.SetBinding(BindingContextProperty, new Binding(nameof(BindingContext), source: new RelativeBindingSource(RelativeBindingSourceMode.FindAncestor, typeof(AisleButton))));
            image.SetBinding(Image.SourceProperty, new Binding(nameof(AisleViewModel.Glyph)));

            var aisleButton = new AisleButton
            {
                FrameBorderColor = Colors.Transparent,
                ButtonContent = image,
            };
            aisleButton.SetBinding(JalbeRa.Controls.Metadata.IterationObjectProperty, new Binding("."));
            aisleButton.SetBinding(AisleButton.TextProperty, new Binding(nameof(AisleViewModel.Name)));
            aisleButton.Clicked += Aisle_Clicked;
            return aisleButton;
        }
    }
}
