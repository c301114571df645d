/*
 * A footer help button: a tap records a help click and an outbound-link event, then opens the help
 * URL from the text resources in the external browser. The work runs inside the base class's
 * HandleExceptionAsync and UseLockAsync wrappers.
 */
using Food.Application.Services;
using Food.Resources;
using Food.Services;
using Food.Services.Implementations;
using Food.Views.OffersViews.Footers;

using JalbeRa.Controls;
using JalbeRa.Services;

namespace Food.Valrolia.Components.Footer;

public partial class NeedHelpButton : BaseNeedHelpButton
{
    /// <summary>
    /// Both services are looked up through DependencyService again on each access, not cached.
    /// </summary>
    static IXamarijalbeRaBrowserService _browser => DependencyService.Get<IXamarijalbeRaBrowserService>();
    static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>();

    public NeedHelpButton() : base()
	{
		InitializeComponent();
	}

    public override bool IsStuckToSide { get { return false; } }

    protected override async void CustomButton_Clicked(object sender, EventArgs e) => 
        await HandleExceptionAsync(async () => await UseLockAsync(async () =>
        {
            _trackingService.TrackHelpClick(GetType());
            _trackingService.TrackOutboutLink(GetType(), GenericTextResource.NeedHelp_Url, GenericTextResource.NeedHelp);
            await _browser.OpenAsync(GenericTextResource.NeedHelp_Url, BrowserLaunchMode.External);
        }));
}
