/*
 * Shows a settings view where the user picks the app language with English and French radio
 * buttons. On appearing, it checks the button that matches the translate service's current
 * language and sends a tracking call for this view type. Checking a button asks for confirmation.
 * If the user accepts, it saves the language, raises a cache-invalidated event and navigates to
 * the master page. If the user cancels, it resets the buttons to the current language.
 */
#pragma warning disable CS0105
using System.Runtime.CompilerServices;
using global::System.Runtime.CompilerServices;
using global::Microsoft.Maui;
using global::Microsoft.Maui.Controls;
using global::Microsoft.Maui.Controls.Xaml;
using global::Microsoft.Maui.Media;
using global::Microsoft.Maui.Storage;
using Food.Views.OffersViews;
using Food.Resources;
using Food.Application.ViewModels.Account;
using JalbeRa.Resources.TranslateService;
using JalbeRa.Definitions.Enums;
namespace Food.Views.AccountViews;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class AppSettingsView : JalbeRa.Controls.CustomContentView
{
    private static readonly BindableProperty VMProperty = BindableProperty.Create(propertyName: "VM", returnType: typeof(AppSettingsViewModel), declaringType: typeof(AppSettingsView), propertyChanged: null);

	/// <summary>
	/// Each access calls DependencyService.Get again, so these static properties keep no resolved
	/// instance of their own.
	/// </summary>
	static JalbeRa.Resources.TranslateService.ITranslateService _translateService => DependencyService.Get<JalbeRa.Resources.TranslateService.ITranslateService>();
	static Food.Application.Services.IUserSettingsService _userSettingsService => DependencyService.Get<Food.Application.Services.IUserSettingsService>();
	static Food.Services.Events.IEventsService _events => DependencyService.Get<Food.Services.Events.IEventsService>();
	static Food.Application.Services.IFirebaseTrackingService _trackingService => DependencyService.Get<Food.Application.Services.IFirebaseTrackingService>();

	public AppSettingsView()
	{
		InitializeComponent();
		// Bindings in this view resolve against the view itself, which exposes the view model
		// through VM.
		BindingContext = this;

		VM = new AppSettingsViewModel();
    }

	protected override Task OnCustomAppearing()
	{
        HandleException(() =>
        {
			UseLock(SelectCurrentLanguage);
            _trackingService.TrackAccountProfileParameters(this.GetType());
        });

		return Task.CompletedTask;
	}

	public AppSettingsViewModel VM
    {
        get => (AppSettingsViewModel)GetValue(VMProperty);
        set => SetValue(VMProperty, value);
    }
	private async void EnglishRadioButton_CheckedChanged(object sender, CheckedChangedEventArgs e)
	{
		await HandleExceptionAsync(async () =>	
		{
			// A radio button also raises this event when it becomes unchecked, so only the newly
			// checked button (Value true) triggers a language change.
			if (e.Value)
				await SetLanguageAsync(LanguageEnum.English);
		});
	}

	private async void FrenchRadioButton_CheckedChanged(object sender, CheckedChangedEventArgs e)
	{
		await HandleExceptionAsync(async () =>	
		{
			if (e.Value)
				await SetLanguageAsync(LanguageEnum.French);
		});
	}

	/// <summary>
	/// A language other than English or French leaves both buttons as they are.
	/// </summary>
	private void SelectCurrentLanguage()
	{
		switch (_translateService.CurrentLanguage)
		{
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
                // DisplayAlert returns true for the Restart button. On cancel,
                // SelectCurrentLanguage puts the check back on the saved language so the buttons
                // match the current setting.
                if(await DisplayAlert(string.Empty, AccountTextResource.LanguageConfirmAlert_Message, AccountTextResource.LanguageConfirmAlert_Restart, AccountTextResource.LanguageConfirmAlert_Cancel))
                {
                    // The save completes before the event and navigation, so the new language is
                    // stored before the master page is shown.
                    await _userSettingsService.SaveLanguageAsync(languageEnum);
                    await _events.CacheDataInvalidated();
                    await App.NavigateToPageAsync<Food.Pages.MasterPage>();
                }
                else
                    SelectCurrentLanguage();
			});
		});
    }
}
