/*
 * Lets a debug page hand one of three embedded .pkpass resources to the wallet service: each
 * button handler first checks CheckAvailability, and only then does AddToWallet read that manifest
 * resource into memory and pass its bytes to AddCardIOS.
 */
using JalbeRa.Services;
using System.Reflection;

namespace Food.Pages.DebugPages.FeaturePages;

public partial class WalletPage : JalbeRa.Controls.CustomContentPage
{
    const string _passPath1 = "Food.Assets.data.1-mtr-123457-2000.pkpass";
    const string _passPath2 = "Food.Assets.data.2-mtr-654321-2000.pkpass";
    const string _passPath3 = "Food.Assets.data.3-mtr-123457-1990.pkpass";

    /// <summary>
    /// Resolved through DependencyService on every access, not cached, so each click looks the
    /// service up again.
    /// </summary>
    protected static IWalletService _walletService => DependencyService.Get<IWalletService>();

    public WalletPage()
    {
        InitializeComponent();
        BindingContext = this;
    }

    private void AddToWalletButton1_Clicked(object sender, EventArgs e)
    {
        if (_walletService.CheckAvailability())
        {
            AddToWallet(_passPath1);
        }
    }
    private void AddToWalletButton2_Clicked(object sender, EventArgs e)
    {
        if (_walletService.CheckAvailability())
        {
            AddToWallet(_passPath2);
        }
    }
    private void AddToWalletButton3_Clicked(object sender, EventArgs e)
    {
        if (_walletService.CheckAvailability())
        {
            AddToWallet(_passPath3);
        }
    }

    public void AddToWallet(string resourceName)
    {
        Stream adStream = Assembly.GetExecutingAssembly().GetManifestResourceStream(resourceName);
        // The whole resource is buffered because AddCardIOS takes a byte array rather than a
        // stream.
        using (MemoryStream memory = new())
        {
            adStream.CopyTo(memory);
            byte[] bytes = memory.ToArray();
            _walletService.AddCardIOS(bytes);
        }
    }
}
