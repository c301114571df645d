/*
 * Builds in code the visual tree for one ad card, used as a data template: a Grid with two image
 * views and a transparent button, all placed in the Grid's default cell so they overlap. Both
 * images share cache duration, height, loading priority and the ImageFailedLoading handler, and
 * take their source from the bound item's ImageSource.AbsoluteUri. Only the first image gets the
 * rounded crop. The button is added last, so it sits above the images and sends taps to
 * AdCarousel_Clicked.
 */
using FFImageLoading.Maui;
using FFImageLoading.Transformations;
using FFImageLoading.Work;
using Food.Resources;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using JalbeRa.Controls;
using JalbeRa.Converters;

namespace Food.Views.OffersViews.Coupons;

/// <summary>
/// Offers Coupons View
/// </summary>
public partial class OffersViewCouponsView : CustomContentView
{
#nullable disable
  /// <summary>
  /// Each call creates a new Grid with its own controls and handler subscriptions, so no two cards
  /// share views; the result is returned as object.
  /// </summary>
  private object LoadDataTemplate()
  {
    Grid grid1 = new Grid();
    CachedImage cachedImage1 = new CachedImage();
    cachedImage1.SetValue(CachedImage.AspectProperty, Aspect.AspectFit);
    Nullable<TimeSpan> imageCacheDuration1 = StaticResource.DownloadedImageCacheDuration;
    cachedImage1.SetValue(CachedImage.CacheDurationProperty, imageCacheDuration1);
    cachedImage1.Error += ImageFailedLoading;
    cachedImage1.SetValue(VisualElement.HeightRequestProperty, 230.0);
    // Visible only when the ancestor view's AppContext.IsValroliaApp is true; the other image uses
    // the Falsy converter so exactly one shows.
    cachedImage1.SetBinding(VisualElement.IsVisibleProperty, new Binding("AppContext.IsValroliaApp", source: new RelativeBindingSource(RelativeBindingSourceMode.FindAncestor, typeof(OffersViewCouponsView))));
    cachedImage1.SetValue(CachedImage.LoadingPriorityProperty, LoadingPriority.Highest);
    cachedImage1.SetBinding(CachedImage.SourceProperty, new Binding("ImageSource.AbsoluteUri"));
    // Adds to the list the image already holds instead of assigning a new list.
    List<ITransformation> transformations = (List<ITransformation>) cachedImage1.GetValue(CachedImage.TransformationsProperty);
    RoundedTransformation roundedTransformation = new RoundedTransformation();
    // A width ratio of 1.7 against a height ratio of 1.0 gives a 1.7:1 crop, and the corners are
    // then rounded with radius 8.
    double num1 = 1.0;
    roundedTransformation.CropHeightRatio = num1;
    double num2 = 1.7;
    roundedTransformation.CropWidthRatio = num2;
    double num3 = 8.0;
    roundedTransformation.Radius = num3;
    transformations.Add(roundedTransformation);
    grid1.Children.Add(cachedImage1);
    CachedImage cachedImage2 = new CachedImage();
    cachedImage2.SetValue(CachedImage.AspectProperty, Aspect.AspectFit);
    Nullable<TimeSpan> imageCacheDuration2 = StaticResource.DownloadedImageCacheDuration;
    cachedImage2.SetValue(CachedImage.CacheDurationProperty, imageCacheDuration2);
    cachedImage2.Error += ImageFailedLoading;
    cachedImage2.SetValue(VisualElement.HeightRequestProperty, 230.0);
    cachedImage2.SetBinding(VisualElement.IsVisibleProperty, new Binding("AppContext.IsValroliaApp", converter: StaticConverters.Falsy, source: new RelativeBindingSource(RelativeBindingSourceMode.FindAncestor, typeof(OffersViewCouponsView))));
    cachedImage2.SetValue(CachedImage.LoadingPriorityProperty, LoadingPriority.Highest);
    cachedImage2.SetBinding(CachedImage.SourceProperty, new Binding("ImageSource.AbsoluteUri"));
    grid1.Children.Add(cachedImage2);
    // Added after both images so it is drawn over them and receives the tap; the transparent style
    // keeps the image visible beneath it.
    CustomButton customButton = new CustomButton();
    customButton.Clicked += AdCarousel_Clicked;
    customButton.SetValue(View.HorizontalOptionsProperty, LayoutOptions.Fill);
    customButton.SetValue(VisualElement.StyleProperty, StaticStyle.TransparentButton);
    customButton.SetValue(View.VerticalOptionsProperty, LayoutOptions.Fill);
    grid1.Children.Add(customButton);
    return grid1;
  }
}
