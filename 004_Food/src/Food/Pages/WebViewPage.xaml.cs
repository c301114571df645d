using JalbeRa.Definitions.Services;
using JalbeRa.Helpers;
using Food;
using Food.Pages;
using Food.Resources;
using Food.Services;
using Microsoft.Maui.Graphics;
using System;
using System.Linq.Expressions;
using JalbeRa.Definitions;
using Food.Views.WebViews;
using Food.Definitions.Enums;

namespace Food.Pages;

public partial class WebViewPage : JalbeRa.Controls.CustomContentPage
{
    #region Properties

#pragma warning disable IDE0079
#pragma warning disable CS8618 // Non-nullable field must contain a value

    #region Dependency properties

    /// <summary>
    /// Private, defaults to false and one-way, because the values come only from the web view
    /// bindings set up in the constructor.
    /// </summary>
    private static readonly BindableProperty HasNavigationBarProperty =
        BindableProperty<WebViewPage>.Create<bool>(x => x.HasNavigationBar, false, null, null, null, null, BindingMode.OneWay);
    private static readonly BindableProperty HasBottomMenuProperty =
        BindableProperty<WebViewPage>.Create<bool>(x => x.HasBottomMenu, false, null, null, null, null, BindingMode.OneWay);
    private static readonly BindableProperty HasBackButtonProperty =
        BindableProperty<WebViewPage>.Create<bool>(x => x.HasBackButton, false, null, null, null, null, BindingMode.OneWay);
    private static readonly BindableProperty HasSearchBarProperty =
        BindableProperty<WebViewPage>.Create<bool>(x => x.HasSearchBar, false, null, null, null, null, BindingMode.OneWay);
    private static readonly BindableProperty HasCloseButtonProperty =
        BindableProperty<WebViewPage>.Create<bool>(x => x.HasCloseButton, false, null, null, null, null, BindingMode.OneWay);

    #endregion

#pragma warning restore CS8618 // Non-nullable field must contain a value
#pragma warning restore IDE0079

    public WebViewView WebView { get; }

    public event Handler<CancellableEvent<WebViewClosureReasonEnum>>? Closing;

    /// <summary>
    /// Gets or sets whether this page should use navigation bar
    /// </summary>
    public bool HasNavigationBar
    {
        get => (bool)GetValue(HasNavigationBarProperty);
        set => SetValue(HasNavigationBarProperty, value);
    }

    /// <summary>
    /// Gets or sets whether this page has bottom menu
    /// </summary>
    public bool HasBottomMenu
    {
        get => (bool)GetValue(HasBottomMenuProperty);
        set => SetValue(HasBottomMenuProperty, value);
    }

    /// <summary>
    /// Gets or sets whether web view has back button
    /// </summary>
    public bool HasBackButton
    {
        get => (bool)GetValue(HasBackButtonProperty);
        set => SetValue(HasBackButtonProperty, value);
    }

    /// <summary>
    /// Gets or sets whether web view has search bar
    /// </summary>
    public bool HasSearchBar
    {
        get => (bool)GetValue(HasSearchBarProperty);
        set => SetValue(HasSearchBarProperty, value);
    }

    /// <summary>
    /// Gets or sets whether web view has close button
    /// </summary>
    public bool HasCloseButton
    {
        get => (bool)GetValue(HasCloseButtonProperty);
        set => SetValue(HasCloseButtonProperty, value);
    }
    #endregion

    #region Constructors

    public WebViewPage(WebViewView webView)
    {
        WebView = webView ?? throw new ArgumentNullException(nameof(webView));
        // Forwards the web view's closing event so page subscribers can cancel it through the same
        // event object. A page nobody listens to closes itself, as its close button does (the view
        // has no tab to leave).
        WebView.Closing += (a) =>
        {
            // Call closing
            Closing?.Invoke(a);
            if (Closing is null)
            {
                a.WasHandled = true;
                CloseButton_Clicked(this, EventArgs.Empty);
            }
        };

        #region Bindings
        // These one-way bindings mirror the web view's state onto the page's own properties, so
        // the XAML binds only to the page.
        BindingHelper.SetBinding(this, HasNavigationBarProperty, (WebViewPage x) => x.WebView.HasNavigationBar, BindingMode.OneWay);
        BindingHelper.SetBinding(this, HasBottomMenuProperty, (WebViewPage x) => x.WebView.HasBottomMenu, BindingMode.OneWay);
        BindingHelper.SetBinding(this, HasBackButtonProperty, (WebViewPage x) => x.WebView.HasBackButton, BindingMode.OneWay);
        BindingHelper.SetBinding(this, HasSearchBarProperty, (WebViewPage x) => x.WebView.HasSearchBar, BindingMode.OneWay);
        BindingHelper.SetBinding(this, Microsoft.Maui.Controls.Page.TitleProperty, (WebViewPage x) => x.WebView.Title, BindingMode.OneWay);
        BindingHelper.SetBinding(this, HasCloseButtonProperty, (WebViewPage x) => x.WebView.HasCloseButton, BindingMode.OneWay);
        #endregion

        InitializeComponent();

        // Set binding context
        WebViewPageGrid.BindingContext = this;
    }
    #endregion

    #region Methods

    /// <summary>
    /// Returning true keeps the page open because the web content consumed the key. Returning false
    /// lets the platform pop the page as usual.
    /// </summary>
    protected override bool OnBackButtonPressed()
    {
        // Stays false if the web view throws, so the system back action still goes ahead.
        bool handled = false;

        HandleException(() =>
        {
            handled = WebView.OnBackButtonPressed();
        });

        return handled;
    }

    #endregion

    #region Event handlers
    /// <summary>
    /// Steps back inside the web content; at its first page the page is left, as the hardware key does.
    /// </summary>
    private async void BackButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async ()=>
        {
            // The lock drives IsLockInUse, which the toolbar buttons bind to InputTransparent, so
            // repeated taps are dropped while a call runs.
            await UseLockAsync(async ()=>
            {
                if (!WebView.OnBackButtonPressed())
                    await Navigation.PopAsync();
            });
        });
    }

    private async void CloseButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async ()=>
        {
            // Only one pop runs at a time under the lock, so a double tap cannot remove two pages.
            await UseLockAsync(async ()=>
            {
                // Close the screen
                await Navigation.PopAsync();
            });
        });
    }
#endregion
}
