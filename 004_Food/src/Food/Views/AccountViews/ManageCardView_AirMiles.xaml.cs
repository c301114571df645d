/*
 * Shows the user's primary card number formatted for the `AirMiles` loyalty program value and lets
 * the user remove the card. The number comes from a binding on this view's own `UserCache`
 * property. Removal asks for confirmation, runs the unlink use case, then navigates to
 * `MasterPage`.
 */
using Food.Application.Caches;
using Food.Application.UseCases.Account;
using Food.Application.ViewModels.Account;
using Food.Definitions.Enums;
using Food.Resources;
using JalbeRa.Controls;
using JalbeRa.Helpers;
using System;

namespace Food.Views.AccountViews
{
    [XamlCompilation(XamlCompilationOptions.Compile)]
    public partial class ManageCardView_AirMiles : CustomContentView, IManageCardView
    {
        /// <summary>
        /// Resolved through `DependencyService` on each access rather than stored.
        /// </summary>
        static IUnlinkCardFromAccount _unlinkCardFromAccount => DependencyService.Get<IUnlinkCardFromAccount>();

        static readonly BindableProperty FormattedCardNumberProperty = BindableProperty<ManageCardView_AirMiles>.Create<string>(x => x.FormattedCardNumber, null, null, null, null, null, BindingMode.TwoWay);

        static IUserCache _userCache => DependencyService.Get<IUserCache>();

        public ManageCardView_AirMiles()
        {
            // The binding path starts at this view's `UserCache`, so the displayed text follows
            // `User.PrimaryCard.Number`, converted by `FormatCardNumber`. It is set up before
            // `InitializeComponent` loads the XAML.
            BindingHelper.SetBinding(this, FormattedCardNumberProperty, x => x.UserCache.User.PrimaryCard.Number,
                number => CardViewModel.FormatCardNumber(number, Definitions.Enums.LoyaltyProgramEnum.AirMiles));

            this.InitializeComponent();
        }

        public IUserCache UserCache => _userCache;

        public String FormattedCardNumber
        {
            get => (string)GetValue(FormattedCardNumberProperty);
            set => SetValue(FormattedCardNumberProperty, value);
        }

        async void RemoveCardButton_Clicked(object sender, EventArgs e)
        {
            await HandleExceptionAsync(async () =>
            {
                await UseLockAsync(async () =>
                {
                    // Only the accept button yields true; cancel leaves the card linked and does
                    // nothing else.
                    if (await DisplayAlert(
                        AccountTextResource.ManageMyCard_AirMiles_Dialog_Title,
                        AccountTextResource.ManageMyCard_AirMiles_Dialog_Message,
                        AccountTextResource.ManageMyCard_AirMiles_Dialog_Accept,
                        AccountTextResource.ManageMyCard_AirMiles_Dialog_Cancel))
                    {
                        // If unlinking throws, the navigation below is skipped and the exception
                        // goes to `HandleExceptionAsync`.
                        await _unlinkCardFromAccount.ExecuteAsync();

                        await App.NavigateToPageAsync<Pages.MasterPage>();
                    }
                });
            });
        }
    }
}
