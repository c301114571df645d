using Food.Application.Services;
using Food.Application.ViewModels.Aisles;
using JalbeRa;
using JalbeRa.Controls;
using JalbeRa.Extensions;
using System.Runtime.CompilerServices;

namespace Food.Views.ProductViews;


public partial class SearchView : CustomContentView, IHandleStatusBars
{
    /// <summary>
    /// Wired to each aisle button of the aisles template; the sender is that button, whose
    /// Metadata.IterationObject holds the tapped AisleViewModel. The button holds the view's lock (its
    /// IsLockInUse is the view's) while it raises Clicked.
    /// </summary>
    private async void AisleButton_Clicked(Food.Views.OffersViews.AisleButton sender)
    {
        // An aisle opens its page of products.
        if (sender.GetIterationObject() is AisleViewModel aisle)
            await HandleExceptionAsync(() => InnerNavigation.PushAsync(
                new Food.Views.WebViews.WebViewView(aisle.WebViewUrl, null, true, true, true, true, aisle.Name, false, true, false, false), true));
    }
}
