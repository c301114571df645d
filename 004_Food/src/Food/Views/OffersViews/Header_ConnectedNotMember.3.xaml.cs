using JalbeRa.Definitions.Services;
using JalbeRa.Definitions.Support;
using Food.Application.ViewModels.Aisles;
using Food.Components;
using static JalbeRa.Controls.Metadata;

namespace Food.Views.OffersViews
{
    public partial class Header_ConnectedNotMember
    {
        /// <summary>
        /// Load Dynamic Data
        /// </summary>
        object LoadDataTemplate()
        {
            // Each call builds a new button. The converters use a?. so a null view model gives
            // empty text and image rather than throwing. The image takes its context from the
            // enclosing AisleButton and ignores input, so taps reach the button.
            var aisleButton =
                new AisleButton
                {
                    [IterationObjectProperty] = Binding(nameof(AisleViewModel), Converter:
                        delegate (AisleViewModel a) { return (AisleViewModel: a, true); }),
                    FrameBorderColor = Colors.Transparent,
                    [AisleButton.TextProperty] = Binding(nameof(AisleViewModel.Name), Path: nameof(AisleViewModel.Name), Converter:
                        delegate (AisleViewModel a) { return (a?.Name, true); }),
                    ButtonContent = new CustomImage
                    {
                        [BindingContextProperty] = Binding(source: new RelativeBindingSource(RelativeBindingSourceMode.FindAncestor, typeof(AisleButton)),
                         path: nameof(BindingContext)),
                        HeightRequest = 70,
                        InputTransparent = true,
                        [Microsoft.Maui.Controls.Image.SourceProperty] = Binding(nameof(AisleViewModel.Glyph), Path: nameof(AisleViewModel.Glyph),
                          Converter: delegate (AisleViewModel a) { return (a?.Glyph, true); }),
                    }
                };
            // Every button this builds is wired to the same tap handler.
            aisleButton.Clicked += Aisle_Clicked;
            return aisleButton;
        }
    }
}
