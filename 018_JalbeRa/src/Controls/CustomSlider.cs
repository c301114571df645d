using System.Runtime.CompilerServices;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Services;

namespace JalbeRa.Controls;

[XamlCompilation(XamlCompilationOptions.Compile)]
public class CustomSlider : Slider
{
  /// <summary>
  /// Resolved on every access. With no registered service, the constructor keeps the default style.
  /// </summary>
  protected static IDefaultStyleService _defaultStyleService =>
    DependencyService.Get<IDefaultStyleService>();

  public CustomSlider()
  {
    // Applied in the constructor, so values set later in XAML or code override this style.
    var defaultStyle = _defaultStyleService?.GetDefaultStyle<CustomSlider>(this);
    if (defaultStyle != null) Style = defaultStyle;
  }

  /// <summary>
  /// Every property change goes to the Android handler, which picks the ones it handles.
  /// </summary>
  protected override void OnPropertyChanged([CallerMemberName] string propertyName = null)
  {
    base.OnPropertyChanged(propertyName);
#if ANDROID
    (Handler as CustomSliderHandler)?.OnPropertyChanged(propertyName);
#endif
  }

  /// <summary>
  /// The handler's ConnectHandler applies no colours. The first colouring happens here, once a
  /// handler is attached. When the handler is removed, this call does nothing.
  /// </summary>
  protected override void OnHandlerChanged()
  {
    base.OnHandlerChanged();
#if ANDROID
    (Handler as CustomSliderHandler)?.InitialUpdates();
#endif
  }

  public Color SliderDisabledColor
  {
    get { return (Color)GetValue(SliderDisabledColorProperty); }
    set { SetValue(SliderDisabledColorProperty, value); }
  }

  public Color SliderSelectedColor
  {
    get { return (Color)GetValue(SliderSelectedColorProperty); }
    set { SetValue(SliderSelectedColorProperty, value); }
  }

  public Color SliderBackgroundDisabledColor
  {
    get { return (Color)GetValue(SliderBackgroundDisabledColorProperty); }
    set { SetValue(SliderBackgroundDisabledColorProperty, value); }
  }

  public Color ThumbSelectedColor
  {
    get { return (Color)GetValue(ThumbSelectedColorProperty); }
    set { SetValue(ThumbSelectedColorProperty, value); }
  }

  public Color ThumbDisabledColor
  {
    get { return (Color)GetValue(ThumbDisabledColorProperty); }
    set { SetValue(ThumbDisabledColorProperty, value); }
  }

  /// <summary>
  /// Default colours are read from DefaultResource once, when these static fields are first
  /// initialised.
  /// </summary>
  public static readonly BindableProperty SliderDisabledColorProperty = BindableProperty.Create(nameof(SliderDisabledColor), typeof(Color), typeof(CustomSlider), DefaultResource.InputSecondaryBackgroundDisabledColor);
  public static readonly BindableProperty SliderSelectedColorProperty = BindableProperty.Create(nameof(SliderSelectedColor), typeof(Color), typeof(CustomSlider), DefaultResource.PrimaryColor);
  public static readonly BindableProperty SliderBackgroundDisabledColorProperty = BindableProperty.Create(nameof(SliderBackgroundDisabledColor), typeof(Color), typeof(CustomSlider), DefaultResource.InputSecondaryBackgroundDisabledColor);
  public static readonly BindableProperty ThumbSelectedColorProperty = BindableProperty.Create(nameof(ThumbSelectedColor), typeof(Color), typeof(CustomSlider), DefaultResource.PrimaryColor);
  public static readonly BindableProperty ThumbDisabledColorProperty = BindableProperty.Create(nameof(ThumbDisabledColor), typeof(Color), typeof(CustomSlider), DefaultResource.ButtonPrimaryBackgroundDisabledColor);
}
