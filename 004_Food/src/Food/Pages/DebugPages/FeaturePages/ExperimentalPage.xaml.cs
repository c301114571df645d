/*
 * Debug page with one button that overwrites the secure-storage entry under StorageKeys.PrivateKey
 * with an empty string, running the write through HandleExceptionAsync.
 */
using Food.Definitions.Constants;
using Food.Resources;
using Food.Services;
using JalbeRa.Controls;
using JalbeRa.Services;

namespace Food.Pages.DebugPages.FeaturePages;

public partial class ExperimentalPage : CustomContentPage
{
	/// <summary>
	/// Looked up on every access, so each click uses the implementation registered at that moment.
	/// </summary>
	static IXamarijalbeRaSecureStorageService _secureStorageService => DependencyService.Get<IXamarijalbeRaSecureStorageService>();

	public ExperimentalPage()
	{
		InitializeComponent();

		BindingContext = this;
    }

    private async void RemoveBiometricKeyButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            // Writes an empty string over the entry instead of deleting the key.
            await _secureStorageService.SetAsync(StorageKeys.PrivateKey, String.Empty);
        });
    }
}
