/*
 * Colours an Android SeekBar for CustomSlider through tint lists for the progress track, the
 * background track and the thumb. Each list is keyed on pressed and enabled state, so the platform
 * switches colours by itself. ConnectHandler adds nothing. InitialUpdates applies every colour and
 * the accessibility id, and it is called from CustomSlider.OnHandlerChanged once a handler is
 * attached. OnPropertyChanged reapplies only the update tied to the changed property.
 */
using Microsoft.Maui.Handlers;
using Android.Widget;
using Android.Graphics.Drawables;
using Android.Content.Res;
using Android.Graphics;
using JalbeRa.Helpers;
using JalbeRa.Extensions;

namespace JalbeRa.Controls;

public class CustomSliderHandler : SliderHandler
{
  protected void HandleException(System.Action action) => HandlerHelper.HandleException(this, action);
  protected Task HandleExceptionAsync(Func<Task> asyncAction) => HandlerHelper.HandleExceptionAsync(this, asyncAction);

  protected CustomSlider VirtualView => base.VirtualView as CustomSlider;

  public CustomSliderHandler()
  { }
  protected override void ConnectHandler(SeekBar platformView)
  {
    base.ConnectHandler(platformView);
  }
  public void InitialUpdates()
  {
    UpdateColorsSliderActive();
    UpdateColorsThumb();
    UpdateSliderBackGroundColors();
    UpdateAccessibility();
  }
  protected override void DisconnectHandler(SeekBar platformView)
  {
    base.DisconnectHandler(platformView);
  }
  public void OnPropertyChanged(string propertyName = null)
  {
    // Names that are not listed, and null, are ignored; each case reruns a single update.
    switch (propertyName)
    {
      case nameof(Microsoft.Maui.Controls.Slider.MinimumTrackColor):
      case nameof(CustomSlider.SliderDisabledColor):
      case nameof(CustomSlider.SliderSelectedColor):
        UpdateColorsSliderActive();
        break;
      case nameof(Microsoft.Maui.Controls.Slider.ThumbColor):
      case nameof(Microsoft.Maui.Controls.View.IsEnabled):
      case nameof(CustomSlider.ThumbSelectedColor):
      case nameof(CustomSlider.ThumbDisabledColor):
        UpdateColorsThumb();
        break;
      case nameof(Microsoft.Maui.Controls.Slider.MaximumTrackColor):
      case nameof(CustomSlider.SliderBackgroundDisabledColor):
        UpdateSliderBackGroundColors();
        break;
      case nameof(CustomSlider.AutomationId):
      case nameof(CustomSlider.StyleId):
        UpdateAccessibility();
        break;
    }
  }
  protected void CreateThumbImage()
  {
    // A 20 dp oval with no colour of its own. SetThumb applies the thumb tint list and mode
    // already set on the SeekBar, so the state colours show on it.
    var tamañoThumb = 20f;
    var thumbDrawable = new GradientDrawable();
    thumbDrawable.SetShape(ShapeType.Oval);
    thumbDrawable.SetSize(tamañoThumb.DpToPixels(), tamañoThumb.DpToPixels()); // Dimension in pixels

    PlatformView.SetThumb(thumbDrawable);
  }
  protected void UpdateColorsSliderActive()
  {
    HandleException(() =>
    {
      // Pressed comes first, so a pressed slider shows SliderSelectedColor. Otherwise a disabled
      // slider gets SliderDisabledColor and an enabled one gets MinimumTrackColor. SrcAtop lets
      // the tint replace the track colour.
      PlatformView.ProgressTintList = new ColorStateListBuilder(3)
      {
        [new[] { Android.Resource.Attribute.StatePressed }] = VirtualView.SliderSelectedColor.ToNonNullable(),
        [new[] { -Android.Resource.Attribute.StateEnabled }] = VirtualView.SliderDisabledColor.ToNonNullable(),
        [new[] { Android.Resource.Attribute.StateEnabled }] = VirtualView.MinimumTrackColor.ToNonNullable()
      };
      PlatformView.ProgressTintMode = Android.Graphics.PorterDuff.Mode.SrcAtop;
    });
  }
  protected void UpdateColorsThumb()
  {
    HandleException(() =>
    {
      // Same order as the track: pressed gives ThumbSelectedColor, disabled gives
      // ThumbDisabledColor and enabled gives ThumbColor. The thumb is recreated after the tint is
      // set, and the new one picks the tint up.
      PlatformView.ThumbTintList = new ColorStateListBuilder(3)
      {
        [new[] { Android.Resource.Attribute.StatePressed }] = VirtualView.ThumbSelectedColor.ToNonNullable(),
        [new[] { -Android.Resource.Attribute.StateEnabled }] = VirtualView.ThumbDisabledColor.ToNonNullable(),
        [new[] { Android.Resource.Attribute.StateEnabled }] = VirtualView.ThumbColor.ToNonNullable()
      };
      PlatformView.ThumbTintMode = Android.Graphics.PorterDuff.Mode.SrcAtop;
      CreateThumbImage();
    });
  }
  protected void UpdateSliderBackGroundColors()
  {
    HandleException(() =>
    {
      // Has only enabled and disabled entries, so pressing leaves the unfilled track on
      // MaximumTrackColor.
      PlatformView.ProgressBackgroundTintList = new ColorStateListBuilder(2)
      {
        [new[] { Android.Resource.Attribute.StateEnabled }] = VirtualView.MaximumTrackColor.ToNonNullable(),
        [new[] { -Android.Resource.Attribute.StateEnabled }] = VirtualView.SliderBackgroundDisabledColor.ToNonNullable()
      };
      PlatformView.ProgressBackgroundTintMode = Android.Graphics.PorterDuff.Mode.SrcAtop;
    });
  }
  protected void UpdateAccessibility()
  {
    HandleException(() =>
    {
      // Leaves a set AutomationId unchanged and fills an empty one from GetAccessibilityValue.
      if (string.IsNullOrEmpty(VirtualView.AutomationId))
        VirtualView.AutomationId = VirtualView.GetAccessibilityValue();
    });
  }
}
