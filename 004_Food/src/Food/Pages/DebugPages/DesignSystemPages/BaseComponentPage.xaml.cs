/*
 * A base for design-system demo pages that exposes four bindable colors, a light and a dark
 * background/foreground pair, whose defaults mirror each other. The toolbar handler flips
 * _isBackgroundInverted and, from that flag, either gives each pair the other pair's defaults or
 * restores its own. It then copies LightBackgroundColor onto the page background, so bound
 * controls and the page change together.
 */
using System;
using Food.Resources;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using Microsoft.Maui.Graphics;
using JalbeRa.Controls;

namespace Food.Pages.DebugPages.DesignSystemPages;

[XamlCompilation(XamlCompilationOptions.Compile)]
public abstract class BaseComponentPage : CustomContentPage
{
    /// <summary>
    /// Starts false, meaning each color holds its own default; only the toggle handler flips it.
    /// </summary>
    protected bool _isBackgroundInverted;

    /// <summary>
    /// The defaults cross over: the light background and the dark foreground share one resource,
    /// and the light foreground and the dark background share another.
    /// </summary>
    public static readonly BindableProperty LightBackgroundColorProperty = BindableProperty.Create(
        nameof(LightBackgroundColor), typeof(Color), typeof(BaseComponentPage), StaticResource.LightBackgroundColor);

    public static readonly BindableProperty LightForegroundColorProperty = BindableProperty.Create(
        nameof(LightForegroundColor), typeof(Color), typeof(BaseComponentPage), StaticResource.PrimaryCharcoalColor);

    public static readonly BindableProperty DarkBackgroundColorProperty = BindableProperty.Create(
        nameof(DarkBackgroundColor), typeof(Color), typeof(BaseComponentPage), StaticResource.PrimaryCharcoalColor);

    public static readonly BindableProperty DarkForegroundColorProperty = BindableProperty.Create(
        nameof(DarkForegroundColor), typeof(Color), typeof(BaseComponentPage), StaticResource.LightBackgroundColor);

    public Color DarkBackgroundColor
    {
        get => (Color)GetValue(DarkBackgroundColorProperty);
        set => SetValue(DarkBackgroundColorProperty, value);
    }

    public Color DarkForegroundColor
    {
        get => (Color)GetValue(DarkForegroundColorProperty);
        set => SetValue(DarkForegroundColorProperty, value);
    }

    public Color LightBackgroundColor
    {
        get => (Color)GetValue(LightBackgroundColorProperty);
        set => SetValue(LightBackgroundColorProperty, value);
    }

    public Color LightForegroundColor
    {
        get => (Color)GetValue(LightForegroundColorProperty);
        set => SetValue(LightForegroundColorProperty, value);
    }

    /// <summary>
    /// Colors are rebuilt from the DefaultValue fields, not from current values, so colors set
    /// elsewhere on the page are replaced on each click.
    /// </summary>
    protected virtual void ToggleBackgroundToolbarItem_Clicked(object sender, EventArgs e)
    {
        _isBackgroundInverted = !_isBackgroundInverted;

        if (_isBackgroundInverted)
        {
            // Inverted case: each property takes the default of its opposite, e.g.
            // DarkBackgroundColor becomes the LightBackgroundColor resource.
            DarkBackgroundColor = (Color)LightBackgroundColorProperty.DefaultValue;
            DarkForegroundColor = (Color)LightForegroundColorProperty.DefaultValue;
            LightBackgroundColor = (Color)DarkBackgroundColorProperty.DefaultValue;
            LightForegroundColor = (Color)DarkForegroundColorProperty.DefaultValue;
        }
        else
        {
            DarkBackgroundColor = (Color)DarkBackgroundColorProperty.DefaultValue;
            DarkForegroundColor = (Color)DarkForegroundColorProperty.DefaultValue;
            LightBackgroundColor = (Color)LightBackgroundColorProperty.DefaultValue;
            LightForegroundColor = (Color)LightForegroundColorProperty.DefaultValue;
        }

        // After the first click this applies the PrimaryCharcoalColor resource, and after the
        // second the light resource again.
        BackgroundColor = LightBackgroundColor;
    }
}
