/*
 * Builds the template that turns each aisle item into an AisleButton showing its name and glyph,
 * with the border colour and lock state read from the enclosing OffersViewHeader instead of from
 * the item.
 */
using Food.Application.ViewModels.Aisles;
using Food.Components;
using Food.Resources;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Controls;

namespace Food.Views.OffersViews.Headers;

using AisleButton = Food.Components.AisleButton;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class OffersViewHeader : CustomContentView
{
    DataTemplate CreateAisleButtonTemplate()
    {
        // The factory runs once for each item the template realizes, so each button gets its own
        // Clicked subscription.
        return new DataTemplate(() =>
        {
            var button = new AisleButton();
            button.StyleId = "GlyphAisleButton";
            // Binding "." stores the whole item, not one property, in the attached IterationObject
            // value.
            button.SetBinding(Metadata.IterationObjectProperty, new Binding("."));
            button.SetBinding(AisleButton.AisleTextColorProperty, new Binding(nameof(AisleViewModel.GlyphColor)));
            button.SetBinding(Element.AutomationIdProperty, new Binding("WebViewUrl.AbsolutePath"));
            button.Clicked += AisleButton_Clicked;
            button.SetValue(AisleButton.FrameBackgroundColorProperty, StaticResource.WhiteColor);
            // FindAncestor resolves only after the button sits inside an OffersViewHeader in the
            // visual tree.
            button.SetBinding(AisleButton.FrameBorderColorProperty, new Binding("OffersViewHeaderViewModel.AisleFrameBorderColor", source: new RelativeBindingSource(RelativeBindingSourceMode.FindAncestor, typeof(OffersViewHeader))));
            button.SetBinding(AisleButton.IconProperty, new Binding(nameof(AisleViewModel.Glyph)));
            // These settings are fixed for every button rather than bound.
            button.HasBadge = false;
            button.IsLabelImage = true;
            button.SetValue(AisleButton.HasAisleTextProperty, false);
            button.HasIcon = false;
            button.SetBinding(AisleButton.IsLockInUseProperty, new Binding(nameof(IsLockInUse), source: new RelativeBindingSource(RelativeBindingSourceMode.FindAncestor, typeof(OffersViewHeader))));
            button.SetBinding(AisleButton.TextProperty, new Binding(nameof(AisleViewModel.Name)));
            return button;
        });
    }
}
