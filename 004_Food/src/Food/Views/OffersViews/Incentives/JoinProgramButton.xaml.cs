/*
 * Provides a button with a bindable Text that opens the card-registration web view when clicked.
 * It subscribes to the web view's Closing event before pushing it. When the web view closes, it
 * navigates to a MasterPage already switched to the Program tab, but only if the cached user is
 * now a member.
 */
using Food.Application.Caches;
using Food.Pages;
using Food.Services;
using Food.Views.WebViews;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Controls;

namespace Food.Views.OffersViews.Incentives;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class JoinProgramButton : CustomContentView
{
    #region CLASSE
    protected static IUserCache _userCache => DependencyService.Get<IUserCache>();
    private static IWebViewService _webviews => DependencyService.Get<IWebViewService>();
    #endregion

    #region PROPERTIES
    /// <summary>
    /// The default value is null and the mode is OneWay, so the Text value flows into the control
    /// but is not written back.
    /// </summary>
    private static readonly BindableProperty TextProperty =
        BindableProperty.Create(
            nameof(Text),
            typeof(string),
            typeof(JoinProgramButton),
            null,
            BindingMode.OneWay);
    #endregion

    #region LIFE
    public JoinProgramButton()
    {
        InitializeComponent();
        // The XAML can bind directly to Text because the control is its own binding context.
        BindingContext = this;
    }
    #endregion

    #region DATA
    public string Text
    {
        get { return (string)GetValue(TextProperty); }
        set { SetValue(TextProperty, value); }
    }
    #endregion

    #region EVENT
    private async void AdererAuProgramButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                WebViewView webview = await _webviews.GetCardRegistrationWebViewAsync();

                // The handler is attached before the push, so closing the registration page is
                // always observed.
                webview.Closing += async (evt) =>
                {
                    // A missing user or a null IsMember counts as not a member, so no navigation
                    // happens.
                    if (!(_userCache.User?.IsMember ?? false))
                        return;

                    MasterPage masterPage = new();
                    // The tab is selected before navigation so the page opens already showing
                    // Program.
                    await masterPage.SwitchToTabAsync(Definitions.Enums.NavigationStackEnum.Program);
                    await App.NavigateToPageAsync(masterPage);
                };

                await InnerNavigation.PushAsync(webview);
            });
        });
    }
    #endregion
}
