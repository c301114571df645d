/*
 * ListView-style cell that adds bindable properties for background, pressed and highlight colors,
 * an iOS chevron flag and a height request. All of them default to two-way binding. Among them,
 * only HeightRequest is acted on in this class: when it changes, OnPropertyChanged copies it into
 * the cell's Height. The color and chevron values are only stored here.
 */
using Microsoft.Maui.Controls.Xaml;
using System.Runtime.CompilerServices;

namespace JalbeRa.Controls;

[XamlCompilation(XamlCompilationOptions.Compile)]
public class CustomViewCell : ViewCell
{
    #region === Properties ===

    public static readonly BindableProperty BackgroundColorProperty = BindableProperty.Create(nameof(BackgroundColor), typeof(Color), typeof(CustomViewCell),
        defaultValue: Colors.Transparent, defaultBindingMode: BindingMode.TwoWay);
    public Color BackgroundColor
    {
        get => (Color)GetValue(BackgroundColorProperty);
        set
        {
            SetValue(BackgroundColorProperty, value);
        }
    }  
    
    /// <summary>
    /// The defaultValueCreator takes precedence over defaultValue. It is run for each cell when the
    /// property is first needed and copies the cell's BackgroundColor at that moment, so pressed
    /// and normal colors match unless set separately.
    /// </summary>
    public static readonly BindableProperty BackgroundPressedColorProperty = BindableProperty.Create(nameof(BackgroundPressedColor), typeof(Color), typeof(CustomViewCell),
        defaultValue: default(Color), defaultValueCreator: (viewCell) => (viewCell as CustomViewCell).BackgroundColor, defaultBindingMode: BindingMode.TwoWay);
    public Color BackgroundPressedColor
    {
        get => (Color)GetValue(BackgroundPressedColorProperty);
        set
        {
            SetValue(BackgroundPressedColorProperty, value);
        }
    }
    
    public static readonly BindableProperty IOS_TextHighlightColorProperty = BindableProperty.Create(nameof(IOS_TextHighlightColor), typeof(Color), typeof(CustomViewCell),
        defaultValue: DefaultResource.ForegroundColor, defaultBindingMode: BindingMode.TwoWay);
    public Color IOS_TextHighlightColor
    {
        get => (Color)GetValue(IOS_TextHighlightColorProperty);
        set
        {
            SetValue(IOS_TextHighlightColorProperty, value);
        }
    }   
    
    public static readonly BindableProperty IOS_HasRightChevronProperty = BindableProperty.Create(nameof(IOS_HasRightChevron), typeof(bool), typeof(CustomViewCell),
        defaultValue: false, defaultBindingMode: BindingMode.TwoWay);
    public bool IOS_HasRightChevron
    {
        get => (bool)GetValue(IOS_HasRightChevronProperty);
        set
        {
            SetValue(IOS_HasRightChevronProperty, value);
        }
    }

    /// <summary>
    /// The default is the shared primary button highlight color from DefaultResource. This class
    /// only stores the value and doesn't apply it itself.
    /// </summary>
    public static readonly BindableProperty Android_HighlightColorProperty = BindableProperty.Create(nameof(Android_HighlightColor), typeof(Color), typeof(CustomButton), defaultValue: DefaultResource.ButtonPrimaryHighlightColor,
        defaultBindingMode: BindingMode.TwoWay);
    public Color Android_HighlightColor
    {
        get => (Color)GetValue(Android_HighlightColorProperty);
        set
        {
            SetValue(Android_HighlightColorProperty, value);
        }
    }
    
    /// <summary>
    /// The default of -1 is never copied into Height on its own. Only a change to this property
    /// reaches UpdateHeightRequest.
    /// </summary>
    public static readonly BindableProperty HeightRequestProperty = BindableProperty.Create(nameof(HeightRequest), typeof(double), typeof(CustomViewCell),
        defaultValue: -1.0, defaultBindingMode: BindingMode.TwoWay);
    public double HeightRequest
    {
        get => (double)GetValue(HeightRequestProperty);
        set
        {
            SetValue(HeightRequestProperty, value);
        }
    }

    #endregion

    /// <summary>
    /// Calls the base method first so bindings and other listeners see the change before the height
    /// is copied.
    /// </summary>
    protected override void OnPropertyChanged([CallerMemberName] string propertyName = null)
    {
        base.OnPropertyChanged(propertyName);

        switch (propertyName)
        {
            // Update height
            case nameof(HeightRequest):
                UpdateHeightRequest();
                break;
        }
    }

    private void UpdateHeightRequest()
    {
        // Copies HeightRequest into the cell's Height, including -1 when that value is set
        // explicitly after a different one.
        base.Height = HeightRequest;
    }
}
