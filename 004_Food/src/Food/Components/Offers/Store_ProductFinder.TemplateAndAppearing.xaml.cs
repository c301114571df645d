/*
 * Supplies a shared item template that shows each bound item as a ContentView's content, and makes
 * the custom appearing and disappearing hooks finish at once without work.
 */
using System.Threading.Tasks;

using Microsoft.Maui.Controls;

using JalbeRa.Controls;

namespace Food.Components.Offers;

public partial class Store_ProductFinder : CustomContentView
{
    #region private static readonly DataTemplate ViewItemTemplate
    private static readonly DataTemplate ViewItemTemplate = new DataTemplate(() =>
    {
        var contentView = new ContentView();
        // Binding to "." sets Content to the item itself, so items must be View instances to
        // display.
        contentView.SetBinding(ContentView.ContentProperty, new Binding("."));
        return contentView;
    });
    #endregion

    #region protected override Task OnCustomAppearing()
    protected override Task OnCustomAppearing() => Task.CompletedTask;
    #endregion

    #region protected override Task OnCustomDisappearing()
    protected override Task OnCustomDisappearing() => Task.CompletedTask;
    #endregion
}
