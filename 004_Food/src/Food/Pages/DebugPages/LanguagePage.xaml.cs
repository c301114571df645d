/*
 * Lets the user choose the app language (System, English or French) with three radio buttons. When
 * the page appears, the button matching the translate service's current language is checked.
 * Checking a button asks for confirmation; on Restart the choice is saved through the user
 * settings service and the app navigates to MasterPage, and on Cancel the buttons are reset to the
 * current language.
 */
using Food.Application.Services;
using Food.Resources;
using JalbeRa.Controls;
using JalbeRa.Definitions.Enums;
using JalbeRa.Resources.TranslateService;

namespace Food.Pages.DebugPages;

public partial class LanguagePage : CustomContentPage
{
    /// <summary>
    /// Expression-bodied, so the service is looked up again on every access rather than cached.
    /// </summary>
    private static ITranslateService _translateService => DependencyService.Get<ITranslateService>();
    private static IUserSettingsService _userSettingsService => DependencyService.Get<IUserSettingsService>();

    public LanguagePage()
    {
        InitializeComponent();

        LanguagePageStackLayout.BindingContext = this;
    }

    protected override Task OnCustomAppearing()
    {
        HandleException(() => 
        {
            UseLock(() =>
            {
                SelectCurrentLanguage();
            });
        });

        return Task.CompletedTask;
    }

    private async void SystemRadioButton_CheckedChanged(object sender, CheckedChangedEventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            // CheckedChanged fires for both the button being checked and the one being unchecked,
            // so only the newly checked button starts a language change.
            if (e.Value)
            {
                await SetLanguageAsync(LanguageEnum.System);
            }
        });
    }

    private async void EnglishRadioButton_CheckedChanged(object sender, CheckedChangedEventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            if (e.Value)
            {
                await SetLanguageAsync(LanguageEnum.English);
            }
        });
    }

    private async void FrenchRadioButton_CheckedChanged(object sender, CheckedChangedEventArgs e)
    {
        await HandleExceptionAsync(async () => 
        {
            if (e.Value)
            {
                await SetLanguageAsync(LanguageEnum.French);
            }
        });
    }

    private void SelectCurrentLanguage()
    {
        // A language value outside these three cases leaves every button as it is.
        switch (_translateService.LanguageEnum)
        {
            case LanguageEnum.System:
                SystemRadioButton.IsChecked = true;
                break;

            case LanguageEnum.English:
                EnglishRadioButton.IsChecked = true;
                break;

            case LanguageEnum.French:
                FrenchRadioButton.IsChecked = true;
                break;
        }
    }

    private async Task SetLanguageAsync(LanguageEnum languageEnum)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // DisplayAlert returns true when Restart is tapped and false on Cancel.
                var confirmResult = await DisplayAlert(string.Empty, AccountTextResource.LanguageConfirmAlert_Message, AccountTextResource.LanguageConfirmAlert_Restart, AccountTextResource.LanguageConfirmAlert_Cancel);

                if (confirmResult)
                {
                    await _userSettingsService.SaveLanguageAsync(languageEnum);

                    await App.NavigateToPageAsync<MasterPage>();
                }
                else
                {
                    // The translate service still reports the old language, so this moves the
                    // selection back to it.
                    SelectCurrentLanguage();
                }
            });
        });
    }
}
