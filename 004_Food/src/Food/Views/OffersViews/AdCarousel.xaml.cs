/*
 * Shows a bindable collection of ad view models as a carousel. When an ad's image fails to load,
 * that ad is removed, and the view hides itself once no ads remain. Button taps are passed on
 * through Clicked, with the tapped ad as sender.
 */
using System.Collections.ObjectModel;
using Food.Application.ViewModels.Coupons;
using Food.Components;
using JalbeRa.Controls;

namespace Food.Views.OffersViews;
public partial class AdCarousel : CustomContentView
{
	#region Constructors
	public AdCarousel()
	{
		InitializeComponent();
	}
	#endregion

	#region Events
	public event EventHandler Clicked;
	#endregion

	#region Bindable Properties
	public static readonly BindableProperty AdsProperty = BindableProperty.Create(
		nameof(Ads),
		typeof(ObservableCollection<AdViewModel>),
		typeof(AdCarousel),
		new ObservableCollection<AdViewModel>(),
		BindingMode.OneWay);

	public ObservableCollection<AdViewModel> Ads
	{
		get => (ObservableCollection<AdViewModel>)GetValue(AdsProperty);
		set => SetValue(AdsProperty, value);
	}
	#endregion

	#region Methods
	/// <summary>
	/// Finds the failed ad by comparing each ad's ImageSource absolute URI with the image's URL,
	/// then removes it from the bound collection.
	/// </summary>
	private void ImageFailedLoading(object sender, CustomImageErrorEventArgs e)
	{
		if (sender is CustomImage customImage &&
				!String.IsNullOrEmpty(customImage.ImageUrl))
		{
			var adToDelete = Ads
				.Where(x => x.ImageSource.AbsoluteUri == customImage.ImageUrl)
				.First();

			Ads.Remove(adToDelete);
			if (Ads.Count == 0)
				IsVisible = false;
		}
	}

	public void AdButton_Clicked(object sender, EventArgs e)
	{
		// Handlers of Clicked receive the tapped element's AdViewModel as sender, or null when its
		// binding context is not one.
		Clicked?.Invoke((sender as Element)?.BindingContext as AdViewModel, e);
	}
	#endregion
}
