/*
 * Runs the onboarding step for joining the program, offering three choices: create a card in a web
 * view, link an existing card, or decline. A TaskCompletionSource can be passed in, or left null.
 * When it is present, the create and decline paths report their outcome through it and store the
 * JoinDortevikProgramInUse setting. When it is null, they navigate instead. The create, link and
 * decline handlers each run inside HandleExceptionAsync and UseLockAsync. BindingContext is the
 * view itself, so the XAML binds straight to NavigationEnabled and CurrentStep.
 */
using Food.Application.Caches;
using Food.Application.Services;
using Food.Components.Account;
using Food.Definitions.Enums;
using Food.Definitions.Repositories;
using Food.Pages;
using Food.Pages.Account;
using Food.Services;
using Food.Views.AccountViews;
using JalbeRa.Controls;
using JalbeRa.Definitions.Services;
using System.Linq;
using System.Threading.Tasks;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;

namespace Food.Views.OnboardingViews
{
    [XamlCompilation(XamlCompilationOptions.Compile)]
    public partial class JoinProgramView_Dortevik : CustomContentView
    {
        /// <summary>
        /// Passing a null tcs selects navigation mode, where closing or declining moves between
        /// pages instead of completing a task.
        /// </summary>
        public JoinProgramView_Dortevik(TaskCompletionSource<bool> tcs, bool navigationEnabled = false)
        {
            _tcs = tcs;
            // The constructor argument, which defaults to false, overrides the bindable property's
            // own default of true.
            NavigationEnabled = navigationEnabled;
            InitializeComponent();
            BindingContext = this;
        }

        #region Properties

        public static readonly BindableProperty NavigationEnabledProperty = BindableProperty<JoinProgramView_Dortevik>.Create(x => x.NavigationEnabled, true);
        public bool NavigationEnabled { get => (bool)GetValue(NavigationEnabledProperty); set => SetValue(NavigationEnabledProperty, value); }

        #endregion

        #region Methods

        /// <summary>
        /// Tracks the view, then pushes a WebViewPage built from the registration address that
        /// IWebViewService returns. What happens afterwards is decided by the page's Closing
        /// handler.
        /// </summary>
        private async void CreateCardButton_Clicked(object sender, System.EventArgs e)
            => await HandleExceptionAsync(async () =>
                   await UseLockAsync(async () =>
                   {
                       _trackingService.TrackCardCreateView(GetType());

                       var page = new WebViewPage(await _webviews.GetCardRegistrationWebViewAsync());
                       // Branches are checked in order. If a tcs was passed, it is completed with
                       // true and the setting is stored. Otherwise, if the cached user is a
                       // member, creation and confirmation are tracked and the app navigates to
                       // MasterPage. Otherwise, the page is popped only when the top page's web
                       // view reports no error.
                       page.Closing += async @event => await HandleExceptionAsync(async () =>
                                                       {
                                                           if (_tcs != null)
                                                           {
                                                               _tcs.TrySetResult(true);
                                                               _appSettings.SetAsync(BoolAppSettingEnum.JoinDortevikProgramInUse, true);
                                                           }
                                                           else if (_userCache.User?.IsMember == true)
                                                           {
                                                               _trackingService.TrackCardCreated(GetType());
                                                               _trackingService.TrackCardCreationConfirmation(GetType());

                                                               if (_tcs != null)
                                                               {
                                                                   @event.WasHandled = true;
                                                                   _tcs.TrySetResult(true);
                                                                   _appSettings.SetAsync(BoolAppSettingEnum.JoinDortevikProgramInUse, true);
                                                               }
                                                               else
                                                                   await App.NavigateToPageAsync<MasterPage>();
                                                           }
                                                           else if (((WebViewPage)Navigation.NavigationStack.LastOrDefault()).WebView.HasError == false)
                                                               await Navigation.PopAsync(true);
                                                       });
                       // Closing is subscribed before the push, so the handler is in place however
                       // the page is closed.
                       await Navigation.PushAsync(page);
                   }));

        private async void LinkCardButton_Clicked(object sender, System.EventArgs e)
            => await HandleExceptionAsync(async () =>
                   await UseLockAsync(async () =>
                   {
                       _trackingService.TrackCardLinkStep1(GetType());
                       // The same tcs is handed to the card-linking view, so that flow can report
                       // the outcome.
                       await Navigation.PushAsync(new AddCardPage(AddCardView.ForStoreLoyalty(_tcs)));
                   }));

        private async void DeclineButton_Clicked(object sender, System.EventArgs e)
            => await HandleExceptionAsync(async () =>
                   await UseLockAsync(async () =>
                   {
                       // With no tcs, declining just returns to the previous page.
                       if (_tcs == null)
                           await Navigation.PopAsync();
                       else
                       {
                           // Declining completes the task with false, yet it stores the same
                           // setting value, true, as the create path.
                           _tcs.TrySetResult(false);
                           await _appSettings.SetAsync(BoolAppSettingEnum.JoinDortevikProgramInUse, true);
                       }
                   }));

        /// <summary>
        /// CurrentStep starts at Step1. This class never changes it, so any later step must be set
        /// from outside.
        /// </summary>
        private static readonly BindableProperty CurrentStepProperty = BindableProperty<JoinProgramView_Dortevik>.Create(x => x.CurrentStep, DortevikProgramProgressBar.EnrollmentSteps.Step1);

        public DortevikProgramProgressBar.EnrollmentSteps CurrentStep { get => (DortevikProgramProgressBar.EnrollmentSteps)GetValue(CurrentStepProperty); set => SetValue(CurrentStepProperty, value); }

        #endregion

        public event Handler BackButtonClicked;

        private void BackButton_Clicked(object sender, System.EventArgs e)
            => BackButtonClicked();

        /// <summary>
        /// Each of these services is looked up from DependencyService on every access rather than
        /// kept in a field.
        /// </summary>
        private static IAppSettingsRepository _appSettings => DependencyService.Get<IAppSettingsRepository>();
        private static IWebViewService _webviews => DependencyService.Get<IWebViewService>();
        private static IUserCache _userCache => DependencyService.Get<IUserCache>();
        private static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>();
        /// <summary>
        /// Assigned once in the constructor. A null value switches every handler to
        /// navigation-driven behaviour.
        /// </summary>
        private readonly TaskCompletionSource<bool> _tcs;
    }
}
