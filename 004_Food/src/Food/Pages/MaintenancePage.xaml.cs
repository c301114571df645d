using Food.Application.UseCases.Account;

using Microsoft.Maui.Controls;

using static Food.Pages.MasterPage;

namespace Food.Pages;

public partial class MaintenancePage : JalbeRa.Controls.CustomContentPage
{
    #region Variables

    /// <summary>
    /// Resolved on each access rather than cached.
    /// </summary>
    static ICheckServerMaintenance _checkServerMaintenance => DependencyService.Get<ICheckServerMaintenance>();

    #endregion

    #region Constructor

    public MaintenancePage()
    {
        InitializeComponent();
    }

    #endregion

    #region Events

    protected override async Task OnCustomAppearing()
    {
        // Skips the check on the first appearance of this instance; later appearances re-query the
        // server and, once maintenance has ended, start the app again from its loading page (its
        // checks and the session).
        if (!_firstTimeForInstance)
        {
            await HandleExceptionAsync(async () =>
            {
                var isInMaintenance = await _checkServerMaintenance.ExecuteAsync(_cancellationToken);

                if (!isInMaintenance)
                {
                    await App.NavigateToPageAsync<LoadingPage>();
                }
            });
        }
    }

    #endregion

    #region Methods

    protected override bool OnBackButtonPressed()
    {
        // Returning true consumes the back press, so the user cannot leave this page by going
        // back.
        return true;
    }

    #endregion

    #region Handlers

    private async void DebugButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await Navigation.PushAsync(new DebugPages.DebugPage());
        });
    }

    #endregion
}
