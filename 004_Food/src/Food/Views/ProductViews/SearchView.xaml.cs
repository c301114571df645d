/*
 * Builds the item template that turns each aisle item into an AisleButton, naming it, binding its
 * text, icon, colour and automation id to the item, and sending its clicks to this view's handler.
 */
using System.Runtime.CompilerServices;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Food.Application.ViewModels.Aisles;
#nullable disable 
namespace Food.Views.ProductViews;

public partial class SearchView : global::JalbeRa.Controls.CustomContentView, global::JalbeRa.Controls.IHandleStatusBars
{
	
    global::Microsoft.Maui.Controls.DataTemplate LoadDataTemplate()
    {
    // The factory runs once per item shown, so each item gets its own button, name scope and click
    // subscription.
    return new DataTemplate(() =>
    {
    
    Food.Components.AisleButton aisleButton;
    
    // Each button gets a fresh scope, so registering the same "AisleButton" name for every item
    // does not clash.
    Microsoft.Maui.Controls.Internals.INameScope scope = new Microsoft.Maui.Controls.Internals.NameScope();
    
    
    aisleButton = new Food.Components.AisleButton();
    Microsoft.Maui.Controls.Internals.NameScope.SetNameScope(aisleButton, scope);
    scope.RegisterName ("AisleButton", aisleButton);
    
    if (aisleButton.StyleId == null)
    aisleButton.StyleId="AisleButton";
    // The "." path binds the whole item object rather than one of its properties.
    aisleButton.SetBinding(JalbeRa.Controls.Metadata.IterationObjectProperty, new global::Microsoft.Maui.Controls.Binding("."));
    aisleButton.SetBinding(Food.Components.AisleButton.AisleTextColorProperty, new global::Microsoft.Maui.Controls.Binding("GlyphColor"));
    aisleButton.SetBinding(Microsoft.Maui.Controls.Element.AutomationIdProperty, new global::Microsoft.Maui.Controls.Binding("WebViewUrl.AbsolutePath"));
    aisleButton.Clicked += this.AisleButton_Clicked;
    aisleButton.FrameBackgroundColor = global::Food.Resources.StaticResource.WhiteColor;
    aisleButton.HasAisleText = true;
    aisleButton.SetBinding(Food.Components.AisleButton.IconProperty, new global::Microsoft.Maui.Controls.Binding("Glyph"));
    aisleButton.IsLabelImage = true;
    // Lock state comes from the enclosing SearchView, found by walking up the tree, not from the
    // item, so every button follows the same view-level value.
    aisleButton.SetBinding(Food.Components.AisleButton.IsLockInUseProperty, new global::Microsoft.Maui.Controls.Binding("IsLockInUse", source: new global::Microsoft.Maui.Controls.RelativeBindingSource(global::Microsoft.Maui.Controls.RelativeBindingSourceMode.FindAncestor, typeof(SearchView))));
    aisleButton.SetBinding(Food.Components.AisleButton.TextProperty, new global::Microsoft.Maui.Controls.Binding("Name"));

    return aisleButton;
    });
    }
}
