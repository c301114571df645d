/*
 * Onboarding view offering three choices for a store loyalty card, driven by an optional
 * completion source passed in by the caller. Creating a card opens an info drawer through the
 * bindable InfoDrawer property. Linking a card records a tracking step and pushes the add-card
 * page, handing it the same completion source. Declining either pops this page when there is no
 * completion source, or completes it with false and stores that onboarding is done.
 */
using System;
using System.Threading.Tasks;

using Food.Definitions.Enums;
using Food.Definitions.Models.Tracking;
using Food.Definitions.Repositories;
using Food.Pages.Account;
using Food.Views.AccountViews;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;

using JalbeRa.Controls;
using JalbeRa.Helpers;

namespace Food.Views.OnboardingViews
{
    public partial class JoinProgramView_ThunderBucks : CustomContentView
    {

        /// <summary>
        /// The source of behaviour to display an info drawer on top from this view
        /// </summary>
        private static readonly BindableProperty InfoDrawerProperty = BindableProperty<JoinProgramView_ThunderBucks>.Create(x => x.InfoDrawer, null, null, null, null, null, BindingMode.OneWay);


        /// <inheritdoc cref="InfoDrawerProperty"/>
        public CustomContentView InfoDrawer { get => (CustomContentView)GetValue(InfoDrawerProperty); set => SetValue(InfoDrawerProperty, value); }

        /// <summary>
        /// Resolved through DependencyService on every access rather than cached.
        /// </summary>
        private static IAppSettingsRepository _appSettings => DependencyService.Get<IAppSettingsRepository>();
        private readonly TaskCompletionSource<bool> _tcs;

        public JoinProgramView_ThunderBucks(TaskCompletionSource<bool> tcs)
        {
            _tcs = tcs;
            InitializeComponent();
            // Keeps the bubble anchored 214 units left of the right edge as the width changes; for
            // example, a width of 400 gives Rect(186, -417, 741, 741), so the bubble overflows the
            // top and right.
            BindingHelper.SetBinding(BackgroundBubble_TopRight, AbsoluteLayout.LayoutBoundsProperty, this, x => x.Width, totalWidth => new Rect(totalWidth - 214, -417, 741, 741), BindingMode.OneWay);
        }

        #region Event Handlers


        private void CreateCardButton_Clicked(object sender, EventArgs e)
        {
            HandleException(() =>
            {
                UseLock(() =>
                {
                    InfoDrawer = new JoinProgramInfoDrawer_ThunderBucks();
                });
            });
        }


        private async void LinkCardButton_Clicked(object sender, EventArgs e)
        {
            await HandleExceptionAsync(async () =>
            {
                await UseLockAsync(async () =>
                {
                    // The null-conditional call skips tracking when no tracking service is set.
                    _trackingService?.Track(new ActionTrackingModel(this.GetType(), "card_link_intent", "step", "1/2"));
                    // Passing _tcs on lets the add-card flow report the onboarding outcome instead
                    // of this view.
                    await Navigation.PushAsync(new AddCardPage(AddCardView.ForStoreLoyalty(_tcs)));
                });
            });
        }


        private async void DeclineButton_Clicked(object sender, EventArgs e)
        {
            await HandleExceptionAsync(async () =>
            {
                await UseLockAsync(async () =>
                {
                    if (_tcs == null)
                    {
                        await Navigation.PopAsync();
                    }
                    else
                    {
                        // TrySetResult does not throw if the source was already completed.
                        _tcs.TrySetResult(false);
                        await _appSettings.SetAsync(BoolAppSettingEnum.HasCompletedBucksOnboarding, true);
                    }
                });
            });
        }
        #endregion
    }
}
