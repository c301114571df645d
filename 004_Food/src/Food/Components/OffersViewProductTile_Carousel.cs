/*
 * Builds a new label on each call to display one text item in this carousel view, styled as a
 * left-aligned charcoal subtitle.
 */
namespace Food.Components;

public partial class OffersViewProductTile_Carousel : global::Microsoft.Maui.Controls.ContentView
{
    private sealed partial class TextItemTemplate
    {
        internal object LoadDataTemplate()
        {
            var label = new global::Microsoft.Maui.Controls.Label();
            label.HorizontalOptions = global::Microsoft.Maui.Controls.LayoutOptions.Start;
            label.Style = global::Food.Resources.StaticStyle.Subtitle2;
            // The "." path binds Text to the binding context itself, so the whole item value is
            // shown rather than one of its properties.
            label.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, new global::Microsoft.Maui.Controls.Binding("."));
            label.TextColor = global::Food.Resources.StaticResource.PrimaryCharcoalColor;
            return label;
        }
    }
}
