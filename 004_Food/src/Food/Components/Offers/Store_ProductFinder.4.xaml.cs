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
        // Binding to "." shows each list item, which must itself be a View, as this wrapper's
        // content.
        contentView.SetBinding(ContentView.ContentProperty, new Binding("."));
        return contentView;
    });
    #endregion

    #region public override Task IfAppearing()
    /// <summary>
    /// Nothing needs to start or stop when this view appears or disappears.
    /// </summary>
    public override Task IfAppearing() => Task.CompletedTask;
    #endregion

    #region public override Task IfDisappearing()
    public override Task IfDisappearing() => Task.CompletedTask;
    #endregion
}
