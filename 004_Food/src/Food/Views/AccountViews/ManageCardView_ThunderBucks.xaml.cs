/*
 * Card management view for the `ThunderBucks` loyalty program value. It displays the primary card
 * number, formatted through a binding, and offers a confirmed removal that unlinks the card and
 * returns to `MasterPage`. The flow mirrors the other manage-card view and differs only in text
 * resources and the program value.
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
    public partial class ManageCardView_ThunderBucks : CustomContentView, IManageCardView
    {
        /// <summary>
        /// A fresh `DependencyService` lookup runs each time this property is read.
        /// </summary>
        static IUnlinkCardFromAccount _unlinkCardFromAccount => DependencyService.Get<IUnlinkCardFromAccount>();

        static readonly BindableProperty FormattedCardNumberProperty = BindableProperty<ManageCardView_ThunderBucks>.Create<string>(x => x.FormattedCardNumber, null, null, null, null, null, BindingMode.TwoWay);

        static IUserCache _userCache => DependencyService.Get<IUserCache>();

        public ManageCardView_ThunderBucks()
        {
            // Rebinds automatically when `UserCache.User.PrimaryCard.Number` changes, passing the
            // raw number through `FormatCardNumber` with the `ThunderBucks` program value. This
            // happens before the XAML is initialised.
            BindingHelper.SetBinding(this, FormattedCardNumberProperty, x => x.UserCache.User.PrimaryCard.Number,
                number => CardViewModel.FormatCardNumber(number, LoyaltyProgramEnum.ThunderBucks));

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
                    // `DisplayAlert` returns true only for the accept choice, so a cancel ends the
                    // handler with no change.
                    if (await DisplayAlert(AccountTextResource.ManageMyCard_ThunderBucks_RemoveCardAlert_Title,
                        AccountTextResource.ManageMyCard_ThunderBucks_RemoveCardAlert_Message,
                        AccountTextResource.ManageMyCard_ThunderBucks_RemoveCardAlert_Accept,
                        AccountTextResource.ManageMyCard_ThunderBucks_RemoveCardAlert_Cancel))
                    {
                        // Unlinking finishes before navigation; a failure skips navigation and
                        // surfaces through `HandleExceptionAsync`.
                        await _unlinkCardFromAccount.ExecuteAsync();

                        await App.NavigateToPageAsync<Pages.MasterPage>();
                    }
                });
            });
        }
    }
}
