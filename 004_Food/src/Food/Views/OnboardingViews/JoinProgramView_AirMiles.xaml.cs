/*
 * An AirMiles onboarding view that offers three choices: request a card, link an existing card, or
 * decline. Requesting a card sends tracking events and opens the join URL in an external browser.
 * Linking a card pushes the add-card page and hands it the same TaskCompletionSource. Declining
 * completes that source with false, or just pops the page if none was supplied. Each handler runs
 * inside HandleExceptionAsync and UseLockAsync.
 */
using Food.Definitions.Enums;
using Food.Definitions.Models.Tracking;
using Food.Definitions.Repositories;
using Food.Views.AccountViews;
using JalbeRa.Controls;
using JalbeRa.Definitions.Models;
using JalbeRa.Extensions;
using JalbeRa.Helpers;
using JalbeRa.Services;

namespace Food.Views.OnboardingViews;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class JoinProgramView_AirMiles : CustomContentView
{
   /// <summary>
   /// May be null; DeclineButton_Clicked checks for that case.
   /// </summary>
   private readonly TaskCompletionSource<bool> _tcs;
   /// <summary>
   /// Expression-bodied, so the service is looked up through DependencyService on every access.
   /// </summary>
   private static IAppSettingsRepository _appSettings => DependencyService.Get<IAppSettingsRepository>();
   private static IXamarijalbeRaBrowserService _browser => DependencyService.Get<IXamarijalbeRaBrowserService>();
   public JoinProgramView_AirMiles(TaskCompletionSource<bool> tcs)
   {
      _tcs = tcs;
      InitializeComponent();
      // Keeps the 741-unit bubble anchored 214 units in from the right edge; for example, a width
      // of 400 gives x = 186.
      BindingHelper.SetBinding(BackgroundBubble_TopRight, AbsoluteLayout.LayoutBoundsProperty, this, x => x.Width, totalWidth => new Rect(totalWidth - 214, -417, 741, 741));
   }
   private async void CreateCardButton_Clicked(object sender, EventArgs e)
   {
      await HandleExceptionAsync(async () =>
      {
         await UseLockAsync(async () =>
         {
            _trackingService?.Track(new ActionTrackingModel(GetType(), "card_request"));
            _trackingService?.Track(new ActionTrackingModel(GetType(), "outbound_link", new Dictionary<string, object>
            {
               { "link_text", Food.Resources.AccountTextResource.JoinProgram_AirMiles_GetCard_Button.TruncateWithEllipsis(100)},
               { "outbound_link_url", Food.Resources.OffersTextResource.AirMiles_JoinAirMiles_Url.TruncateWithEllipsis(100)}
            }));
            await _browser.OpenAsync(Food.Resources.OffersTextResource.AirMiles_JoinAirMiles_Url, Microsoft.Maui.ApplicationModel.BrowserLaunchMode.External);
         });
      });
   }
   private async void LinkCardButton_Clicked(object sender, EventArgs e)
   {
      await HandleExceptionAsync(async () =>
      {
         await UseLockAsync(async () =>
         {
            _trackingService?.Track(new ActionTrackingModel(GetType(), "card_link_intent", "step", "1/2"));
            await Navigation.PushAsync(new Pages.Account.AddCardPage(AddCardView.ForStoreLoyalty(_tcs)));
         });
      });
   }
   private async void DeclineButton_Clicked(object sender, EventArgs e)
   {
      await HandleExceptionAsync(async () =>
      {
         await UseLockAsync(async () =>
         {
            if (_tcs is null)
            {
               await Navigation.PopAsync();
               return;
            }
            // TrySetResult does not throw if the source is already completed, for example by the
            // linking flow.
            _tcs.TrySetResult(false);
            await _appSettings.SetAsync(BoolAppSettingEnum.AirMiles_HasDeclinedProgram, true);
         });
      });
   }
}
