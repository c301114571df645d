/*
 * Defines a footer button that records two tracking events when clicked and then opens the help
 * URL from the text resources in a browser. The click work is a delegate passed through
 * HandleExceptionAsync and then UseLockAsync, both inherited from BaseNeedHelpButton.
 */
using JalbeRa.Services;
using Food.Views;
using Food.Definitions.Models.Tracking;
using Food.Resources;
using JalbeRa.Controls;
using JalbeRa.Extensions;
using Food.Views.OffersViews.Footers;
using Microsoft.Maui.Controls.Xaml;

namespace Food.BranoZo.Components.Footer
{
    [XamlCompilation(XamlCompilationOptions.Compile)]
    public partial class NeedHelpButton : BaseNeedHelpButton
    {
        /// <summary>
        /// Resolved from DependencyService on every access rather than stored.
        /// </summary>
        private static IXamarijalbeRaBrowserService _browser => Microsoft.Maui.Controls.DependencyService.Get<IXamarijalbeRaBrowserService>();

        public NeedHelpButton()
        {
            InitializeComponent();
        }

        public override bool IsStuckToSide { get => true; }

        protected override async void CustomButton_Clicked(object sender, System.EventArgs e)
        {
            await HandleExceptionAsync(async () =>
            {
                await UseLockAsync(async () =>
                {
                    _trackingService?.Track(new ActionTrackingModel(this.GetType(), "help_click", null));
                    // Both tracked strings are cut to 100 characters by TruncateWithEllipsis, but
                    // the URL opened below is passed whole; if _trackingService is null, tracking
                    // is skipped and the browser still opens.
                    _trackingService?.Track(new ActionTrackingModel(this.GetType(), "outbound_link", new System.Collections.Generic.Dictionary<string, object> {
                        { "link_text", GenericTextResource.NeedHelp.TruncateWithEllipsis(100) },
                        { "outbound_link_url", GenericTextResource.NeedHelp_Url.TruncateWithEllipsis(100) },
                    }));

                    await _browser.OpenAsync(GenericTextResource.NeedHelp_Url);
                });
            });
        }
    }
}
