/*
 * Restyles an AndroidX SearchView for CustomSearchBar. ConnectHandler runs every update once, and
 * OnPropertyChanged reruns only the updates tied to a changed property. The inner plate views and
 * the text field are made transparent, so one background drawable set on the SearchView supplies
 * both fill and border. That drawable is either a stroked rounded rectangle or, for the
 * BottomBorder variant, a fill whose lower band is painted by a gradient shader. Colours are
 * chosen per focused, pressed and enabled state, and each update runs through
 * HandlerHelper.HandleException.
 */
using JalbeRa.Services;
using JalbeRa.Helpers;
using Microsoft.Maui.Controls.Platform;
using JalbeRa.Extensions;
using Microsoft.Maui.Controls.Compatibility.Platform.Android;
using Microsoft.Maui.Handlers;
using Android.Content.Res;
using Android.Graphics;
using Android.Graphics.Drawables.Shapes;
using Android.Graphics.Drawables;
using Android.Views;
using Android.Widget;
using AndroidX.AppCompat.Widget;
using Color = Android.Graphics.Color;
using Resource = _Microsoft.Android.Resource.Designer.Resource;
using SearchView = AndroidX.AppCompat.Widget.SearchView;
using Android.Runtime;
using Java.Lang;
using Colors = Microsoft.Maui.Graphics.Colors;
using Microsoft.Maui.Controls.Xaml;

namespace JalbeRa.Controls;

public class CustomSearchBarHandler : SearchBarHandler
{
  protected void HandleException(System.Action action) => HandlerHelper.HandleException(this, action);
  protected Task HandleExceptionAsync(Func<Task> asyncAction) => HandlerHelper.HandleExceptionAsync(this, asyncAction);

  protected CustomSearchBar VirtualView => base.VirtualView as CustomSearchBar;

  public CustomSearchBarHandler()
  { }
  /// <summary>
  /// The order matters: DisablePlate clears the inner backgrounds before
  /// UpdateBackgroundAndBorderColor installs the drawable on the SearchView.
  /// </summary>
  protected override void ConnectHandler(SearchView platformView)
  {
    base.ConnectHandler(platformView);
    FixHeightForAndroid();
    UpdateIcon();
    UpdateTextColor();
    DisablePlate();
    UpdateBackgroundAndBorderColor();
    UpdateAccessibility();
  }
  protected override void DisconnectHandler(SearchView platformView)
  {
    base.DisconnectHandler(platformView);
  }
  /// <summary>
  /// Maps a changed property name to the updates it affects; unknown names and null match no case
  /// and do nothing. Any change that can alter the drawable clears the plates, rebuilds the
  /// background and rechecks the height. IsFocused is included because the borderless BottomBorder
  /// drawable resolves its tint only once per rebuild.
  /// </summary>
  public void OnPropertyChanged(string propertyName = null)
  {
    switch (propertyName)
    {
      case nameof(CustomSearchBar.IsEnabled):
        UpdateIcon();
        UpdateTextColor();
        break;
      case nameof(CustomSearchBar.HeightRequest):
        FixHeightForAndroid();
        break;
      case nameof(CustomSearchBar.CloseIconColor):
      case nameof(CustomSearchBar.SearchIconColor):
      case nameof(CustomSearchBar.SearchIconDisabledColor):
        UpdateIcon();
        break;
      case nameof(CustomSearchBar.PlaceholderText):
      case nameof(CustomSearchBar.PlaceholderTextColor):
      case nameof(CustomSearchBar.PlaceholderTextDisabledColor):
      case nameof(CustomSearchBar.TextColor):
      case nameof(CustomSearchBar.TextDisabledColor):
        UpdateTextColor();
        break;
      case nameof(CustomSearchBar.Android_BorderFocusedPressedColor):
      case nameof(CustomSearchBar.Android_BorderPressedColor):
      case nameof(CustomSearchBar.BackgroundColor):
      case nameof(CustomSearchBar.BackgroundDisabledColor):
      case nameof(CustomSearchBar.BackgroundFocusedColor):
      case nameof(CustomSearchBar.BorderColor):
      case nameof(CustomSearchBar.BorderDisabledColor):
      case nameof(CustomSearchBar.BorderFocusedColor):
      case nameof(CustomSearchBar.BorderWidth):
      case nameof(CustomSearchBar.CornerRadius):
      case nameof(CustomSearchBar.Height):
      case nameof(CustomSearchBar.IsBorderVisible):
      case nameof(CustomSearchBar.IsFocused):
      case nameof(CustomSearchBar.Variant):
        DisablePlate();
        UpdateBackgroundAndBorderColor();
        FixHeightForAndroid();
        break;
      case nameof(CustomSearchBar.AutomationId):
      case nameof(CustomSearchBar.StyleId):
        UpdateAccessibility();
        break;
    }
  }
  protected void FixHeightForAndroid()
  {
    HandleException(() =>
    {
      if (VirtualView is not null)
      {
        // Only on API level 24 (Android 7.0). There, a HeightRequest still equal to the property's
        // default value is replaced by 48 and the background is rebuilt. Once it is 48 the check
        // fails, so later calls leave the height alone.
        if (Android.OS.Build.VERSION.SdkInt == Android.OS.BuildVersionCodes.N)
        {
          if (VirtualView.HeightRequest.Equals(Microsoft.Maui.Controls.VisualElement.HeightRequestProperty.DefaultValue))
          {
            VirtualView.HeightRequest = 48;
            UpdateBackgroundAndBorderColor();
          }
        }
      }
    });
  }
  protected void UpdateTextColor()
  {
    HandleException(() =>
    {
      //Acceder al EditText existente:
      var editText = PlatformView.FindViewById(Resource.Id.search_src_text) as EditText;
      // search_src_text is the EditText inside the SearchView. Its background is cleared so the
      // SearchView drawable shows behind the text. Enabled picks TextColor and
      // PlaceholderTextColor, disabled picks their Disabled counterparts, and the hint is then set
      // from PlaceholderText.
      editText.SetBackgroundColor(Color.Transparent);
      if (VirtualView.IsEnabled)
      {
        editText.SetTextColor(VirtualView.TextColor.ToNonNullable().ToAndroid());
        editText.SetHintTextColor(VirtualView.PlaceholderTextColor.ToNonNullable().ToAndroid());
      }
      else
      {
        editText.SetTextColor(VirtualView.TextDisabledColor.ToNonNullable().ToAndroid());
        editText.SetHintTextColor(VirtualView.PlaceholderTextDisabledColor.ToNonNullable().ToAndroid());
      }
      editText.SetHint(VirtualView, VirtualView.PlaceholderText.ToString());
    });
  }
  protected void UpdateIcon()
  {
    HandleException(() =>
    {
      // When ToNonNullable yields null, the icon colour is written back as black. The close button
      // and the magnifier icon get one fixed tint for the current IsEnabled value, not a state
      // list.
      VirtualView.CloseIconColor = VirtualView.CloseIconColor.ToNonNullable() ?? Colors.Black;
      var closeImageView = PlatformView.FindViewById<ImageView>(Resource.Id.search_close_btn);
      closeImageView.SetColorFilter(VirtualView.IsEnabled ? VirtualView.CloseIconColor.ToNonNullable().ToAndroid() : VirtualView.CloseIconDisabledColor.ToNonNullable().ToAndroid());
      VirtualView.SearchIconColor = VirtualView.SearchIconColor.ToNonNullable() ?? Colors.Black;
      var searchImageView = PlatformView.FindViewById<ImageView>(Resource.Id.search_mag_icon);
      searchImageView.SetColorFilter(VirtualView.IsEnabled ? VirtualView.SearchIconColor.ToNonNullable().ToAndroid() : VirtualView.SearchIconDisabledColor.ToNonNullable().ToAndroid());
    });
  }
  protected void UpdateSecondaryBackgroundAndBorderColor()
  {
    HandleException(() =>
    {
      // Full-border style. The GradientDrawable takes colour state lists for stroke and fill, so
      // it switches colours by itself as focus, press and enabled state change. Radius and width
      // are given in dp and converted to pixels.
      var drawable = new GradientDrawable();
      drawable.SetCornerRadius(VirtualView.CornerRadius.DpToPixels());
      drawable.SetStroke(VirtualView.BorderWidth.DpToPixels(), BorderColorStateList);
      drawable.SetColor(BackgroundColorStateList);
      PlatformView.SetBackground(drawable);
    });
  }
  protected void UpdateFilledBackgroundAndBorderColor()
  {
    HandleException(() =>
    {
      var drawable = new PaintDrawable
      {
        Shape = new RectShape()
      };
      drawable.SetCornerRadius(VirtualView.CornerRadius.DpToPixels());
      // With a visible, non-transparent border, the shader paints fill and bottom band. Otherwise
      // one tint is picked for the current drawable state, falling back to BackgroundColor, and it
      // is kept until the next rebuild.
      if (VirtualView.IsBorderVisible && (VirtualView.BorderColor.ToNonNullable() != Colors.Transparent))
        drawable.SetShaderFactory(new BottomBorderShaderFactory(VirtualView, PlatformView, BackgroundColorStateList, BorderColorStateList));
      else
        drawable.SetTint(BackgroundColorStateList.GetColorForState(PlatformView.GetDrawableState(), VirtualView.BackgroundColor.ToNonNullable().ToAndroid()));
      PlatformView.SetBackground(drawable);
    });
  }
  protected void UpdateBackgroundAndBorderColor()
  {
    HandleException(() =>
    {
      // BottomBorder gets the filled drawable; FullBorder and any other value get the stroked one.
      switch (VirtualView.Variant)
      {
        case CustomSearchBar.VariantEnum.BottomBorder:
          UpdateFilledBackgroundAndBorderColor();
          break;
        case CustomSearchBar.VariantEnum.FullBorder:
        default:
          UpdateSecondaryBackgroundAndBorderColor();
          break;
      }
    });
  }
  protected void UpdateAccessibility()
  {
    HandleException(() =>
    {
      if (string.IsNullOrEmpty(VirtualView.AutomationId))
        VirtualView.AutomationId = VirtualView.GetAccessibilityValue();
    });
  }
  /// <summary>
  /// Built anew on each read. Entries run from specific to general, to suit ColorStateList's
  /// first-match lookup: a focused view gets BackgroundFocusedColor whether pressed or not, an
  /// unfocused enabled view gets BackgroundColor, and a disabled view gets BackgroundDisabledColor.
  /// </summary>
  protected ColorStateList BackgroundColorStateList =>
  new ColorStateListBuilder(4)
  {
    [new[] { Android.Resource.Attribute.StateFocused, Android.Resource.Attribute.StatePressed }] = VirtualView.BackgroundFocusedColor.ToNonNullable(),
    [new[] { Android.Resource.Attribute.StateFocused }] = VirtualView.BackgroundFocusedColor.ToNonNullable(),
    [new[] { Android.Resource.Attribute.StateEnabled }] = VirtualView.BackgroundColor.ToNonNullable(),
    [new[] { -Android.Resource.Attribute.StateEnabled }] = VirtualView.BackgroundDisabledColor.ToNonNullable(),
  };
  /// <summary>
  /// Enabled plus pressed sits ahead of plain enabled, so pressing an unfocused view gives
  /// Android_BorderPressedColor, while focused plus pressed gives
  /// Android_BorderFocusedPressedColor.
  /// </summary>
  protected ColorStateList BorderColorStateList =>
    new ColorStateListBuilder(5)
  {
    [new[] { Android.Resource.Attribute.StateFocused, Android.Resource.Attribute.StatePressed }] = VirtualView.Android_BorderFocusedPressedColor.ToNonNullable(),
    [new[] { Android.Resource.Attribute.StateFocused }] = VirtualView.BorderFocusedColor.ToNonNullable(),
    [new[] { -Android.Resource.Attribute.StateEnabled }] = VirtualView.BorderDisabledColor.ToNonNullable(),
    [new[] { Android.Resource.Attribute.StateEnabled, Android.Resource.Attribute.StatePressed }] = VirtualView.Android_BorderPressedColor.ToNonNullable(),
    [new[] { Android.Resource.Attribute.StateEnabled }] = VirtualView.BorderColor.ToNonNullable(),
  };
  protected void DisablePlate()
  {
    HandleException(() =>
    {
      // Clears the backgrounds of the internal search_plate, search_edit_frame and search_bar
      // views, so their default fill and underline don't cover the SearchView drawable.
      var searchPlateLinearLayout = (LinearLayout)PlatformView.FindViewById(Resource.Id.search_plate);
      searchPlateLinearLayout.SetBackgroundColor(Color.Transparent);
      // Fixing plate in: search_edit_frame
      var searchEditFrameView = PlatformView.FindViewById<Android.Views.View>(Resource.Id.search_edit_frame);
      searchEditFrameView.SetBackgroundColor(Color.Transparent);

      // Fixing plate in: search_bar
      var searchBarView = PlatformView.FindViewById<Android.Views.View>(Resource.Id.search_bar);
      searchBarView.SetBackgroundColor(Color.Transparent);
    });
  }
  /// <summary>
  /// The shader is rebuilt on each resize of the PaintDrawable, reading colours from the control's
  /// drawable state at that moment.
  /// </summary>
  class BottomBorderShaderFactory : ShapeDrawable.ShaderFactory
  {
    private readonly CustomSearchBar _VirtualView;
    private readonly global::Android.Views.View _control;
    private readonly ColorStateList _backgroundColors;
    private readonly ColorStateList _borderColors;

    public BottomBorderShaderFactory(
      CustomSearchBar VirtualView,
      global::Android.Views.View control,
      ColorStateList backgroundColors,
      ColorStateList borderColors)
    {
      _VirtualView = VirtualView;
      _control = control;
      _backgroundColors = backgroundColors;
      _borderColors = borderColors;
    }

    public override Android.Graphics.Shader Resize(int width, int height)
    {
      // Gives the fraction of the height filled with background. Example: Height 48 and
      // BorderWidth 2 give 1 - 2/48 ≈ 0.958, so the lowest 2 units are border. Height 0 gives 1,
      // which leaves no band.
      var bottomBorderRatio = _VirtualView.Height == 0 ? 1 : (float)(1 - (_VirtualView.BorderWidth / _VirtualView.Height));
      var state = _control.GetDrawableState();

      var backgroundColor = _backgroundColors.GetColorForState(state, _VirtualView.BackgroundColor.ToNonNullable().ToAndroid());
      var borderColor = _borderColors.GetColorForState(state, Color.Transparent);

      // Two stops at the same position make hard edges: solid fill above the ratio and solid
      // border below it. The gradient length is the view's Height in pixels, and Clamp extends the
      // end colours past it.
      return new LinearGradient(0, 0, 0, _VirtualView.Height.DpToPixels(), new int[] { backgroundColor, backgroundColor, borderColor, borderColor },
          new float[] { 0, bottomBorderRatio, bottomBorderRatio, 1 }, Shader.TileMode.Clamp);
    }
  }
}
