using Food.Application.Enums;
using Food.Application.ViewModels.Account;
using Food.Definitions.Models.Tracking;
using Food.Pages;
using Food.Resources;
using JalbeRa.Controls;
using JalbeRa.Converters;
using JalbeRa.Services;

namespace Food.Views.AccountViews;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class CardView_ThunderBucks : CustomContentView
{
    /// <summary>
    /// Must match where the indicator starts (TranslationX 0, the first column); first appearance
    /// animates only when the initial tab differs from this.
    /// </summary>
    private const CardView_ThunderBucks_TabEnum DefaultTab = CardView_ThunderBucks_TabEnum.Card;

    /// <summary>
    /// Resolved again on every access rather than cached.
    /// </summary>
    private static IBrightnessService _brightness => DependencyService.Get<IBrightnessService>();

    /// <summary>
    /// Public constructor that allows for the initial current tab to be chosen
    /// </summary>
    /// <param name="initialTab">Tab to start page in.</param>
    public CardView_ThunderBucks(CardView_ThunderBucks_TabEnum initialTab = CardView_ThunderBucks_TabEnum.Card)
    {
        // Give this instance its own view model so tab state is not shared with other instances
        Vm = new CardView_ThunderBucksViewModel();

        // Set initial tab before initializing component & obtaining current tab
        Vm.CurrentTab = initialTab;

        // Vm.CurrentTab is set before this call so bindings on the tab visibility and tab buttons
        // read the requested tab from the start.
        InitializeComponent();
    }

    protected override Task OnCustomAppearing()
    {
        HandleException(() =>
        {
            // Track page view
            _trackingService?.Track(new PageViewTrackingModel(GetType(), "app/my-account/my-card", "My account"));

            // Max brightness
            _brightness.SetMaxBrightness();

            // First appearance, transition to initial tab if different from the default tab
            if (_firstTimeForInstance && Vm.CurrentTab != DefaultTab)
            {
                // The indicator still sits at TranslationX 0 over the Card column, so a
                // non-default initial tab has to be animated into place here.
                OnTabChanged(Vm.CurrentTab);
            }
        });

        return Task.CompletedTask;
    }

    protected override Task OnCustomDisappearing()
    {
        HandleException(() =>
        {
            // Restore brightness to value before appearance.
            _brightness.RestoreBrightness();
        });

        return Task.CompletedTask;
    }

    #region Properties
    /// <summary>
    /// The default view model is created once for this static field and would be shared, so the
    /// constructor gives each instance its own.
    /// </summary>
    private static readonly BindableProperty VmProperty = BindableProperty<CardView_ThunderBucks>.Create<CardView_ThunderBucksViewModel>(
        x => x.Vm, new CardView_ThunderBucksViewModel(), null, null, null, null, BindingMode.OneWay);

    public CardView_ThunderBucksViewModel Vm
    {
        get => (CardView_ThunderBucksViewModel)GetValue(VmProperty);
        set => SetValue(VmProperty, value);
    }
    #endregion

    #region Methods
    /// <summary>
    /// Animates to the correct position of the tab toggle switch button
    /// </summary>
    private void OnTabChanged(CardView_ThunderBucks_TabEnum tab)
    {
        // The indicator spans one column, so shifting it by its own Width moves it to the second.
        // With Width 160, Rewards runs TranslationX 0→160 and Card 160→0, in 16 ms steps over 250
        // ms.
        HandleException(() =>
        {
            // Not transitioning
            if (!Vm.TransitioningToTab)
            {
                // Now transitioning
                Vm.TransitioningToTab = true;

                // Updates the current tab
                Vm.CurrentTab = tab;

                // Animates the colored rectangle indicating the selected tab
                switch (tab)
                {
                    // Cards tab
                    case CardView_ThunderBucks_TabEnum.Card:
                        // Animates to first tab position
                        CurrentTabIndicatorButton.Animate("OnTabChanged",
                            new Action<double>(i => CurrentTabIndicatorButton.TranslationX = CurrentTabIndicatorButton.Width * (1 - i)), 16, 250, Easing.SinInOut,
                            (v, c) => { Vm.TransitioningToTab = false; });
                        break;

                    // Rewards tab
                    case CardView_ThunderBucks_TabEnum.Rewards:
                        // Animates to second tab position
                        CurrentTabIndicatorButton.Animate("OnTabChanged",
                            new Action<double>(i => CurrentTabIndicatorButton.TranslationX = CurrentTabIndicatorButton.Width * i), 16, 250, Easing.SinInOut,
                            (v, c) => { Vm.TransitioningToTab = false; });
                        break;

                    default:
                        break;
                }
            }
        });
    }
    #endregion

    #region Events
    private void TabButton_Clicked(object sender, EventArgs e)
    {
        HandleException(() =>
        {
            // Use lock to prevent clicking during a change
            UseLock(() =>
            {
                // The tab value to select
                if ((sender as BindableObject)?.GetIterationObject() is CardView_ThunderBucks_TabEnum tab && tab != Vm.CurrentTab)
                {
                    // Cancel animation if already executing
                    Vm.TransitioningToTab = false;
                    // The flag is cleared first so the guard in OnTabChanged lets the new
                    // animation start. The same "OnTabChanged" name is used so the running
                    // animation is the one stopped.
                    CurrentTabIndicatorButton.AbortAnimation("OnTabChanged");

                    // Perform animation
                    OnTabChanged(tab);
                }
            });
        });
    }
    #endregion
}
