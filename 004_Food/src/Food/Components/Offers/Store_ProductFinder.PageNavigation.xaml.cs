/*
 * Click handlers that open a page for the current store: each wraps UserStore under the "store"
 * key and pushes either StorePage or ProductFinderPage.
 */
using Food.Application;
using Food.Definitions;
using Food.Resources;
using Food.Services;
using JalbeRa;
using JalbeRa.Controls;

namespace Food.Components.Offers;

public partial class Store_ProductFinder : CustomContentView
{
    public Store_ProductFinder()
    {
        InitializeComponent();
    }
    /// <summary>
    /// Event handlers must return void, so an exception from the awaited push goes to the
    /// synchronization context, not to the button.
    /// </summary>
    async void StoreNameLinkButton_Clicked(object sender, EventArgs e)
    {
        var parameter = new Dictionary<string, object> { { "store", UserStore } };

        await Navigation.PushAsync<StorePage>(parameter);
    }
    async void ProductFinderAisleButton_Clicked(object sender, EventArgs e)
    {
        var parameter = new Dictionary<string, object> { { "store", UserStore } };

        await Navigation.PushAsync<ProductFinderPage>(parameter);
    }
}
