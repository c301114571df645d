/*
 * Runs the master page's inner navigation: content views are pushed onto per-tab stacks held by
 * _navigationManager, tabs are switched, modal lookups are added or cleared, and the tab
 * highlights and header bar are kept in step with the current stack type. UpdateShell,
 * UpdateHeader, AddToLookupAsync and RequestInnerNavigationStackEnumAsync run their work through
 * UseMainThreadAsync, and the lookup and stack-type changes also go through UseLockAsync.
 */
using Food.Definitions.Enums;
using JalbeRa.Controls;
using JalbeRa.Controls.Extensions;
using JalbeRa.Interfaces;

namespace Food.Pages;

public partial class MasterPage : CustomContentPage, IInnerNavigation, IHandleStatusBars
{
    public async Task ChangeTabsAsync(CustomContentView view, bool animated = true, bool popToRootBefore = false, Enum? tabEnum = null)
    {
        // With no tab given, the view is pushed onto the current stack; since any Enum is
        // accepted, it is checked against NavigationStackEnum before being cast.
        tabEnum ??= _navigationManager.CurrentNavigationStackType;
        if (!Enum.IsDefined(typeof(NavigationStackEnum), tabEnum)) throw new ArgumentOutOfRangeException(nameof(tabEnum), tabEnum, "Unknown enum value");

        var navigationStack = _navigationManager.NavigationViews[(NavigationStackEnum)tabEnum];

        var current = CurrentContentView;

        view.InnerNavigation = this;
        view.IsVisible = true;
        
        current.OnDisappearing();
    
        if (popToRootBefore)
        {
            // Pairs each entry with its index, skips the root at index 0 and removes from the end,
            // so earlier indexes stay valid; a stack of four loses indexes 3, 2 and 1 and keeps
            // its root.
            var indexes = navigationStack.Stack.Select((x, i) => (i, x)).Skip(1).Reverse().ToList();
    
            foreach (var (index, control) in indexes)
            {
                control.OnDisappearing();
                navigationStack.Stack.RemoveAt(index);
            }
        }
    
        navigationStack.Stack.Add(view);
        CurrentContentView = view;
    
        // Pushing onto a stack other than the current one switches stacks at once, with no
        // animation and no UpdateShell call here.
        if (navigationStack.NavigationType != _navigationManager.CurrentNavigationStackType)
        {
            SetCurrentNavigationStack(navigationStack.NavigationType, false);
            CurrentContentView.IsVisible = true;
            current.IsVisible = false;
            return;
        }
        
        Transition? transition = null;
        if (animated)
        {
            transition = Transitions.GentleScaleInFadeIn;
            // Puts the view into the transition's start state before the first frame, so it does
            // not flash at full size.
            transition(view, 0);
        }
    
        // Runs a 250 ms animation at a 16 ms rate under the PushAsync name; without animation the
        // task is already complete.
        var task = animated ? view.AnimateAsync(nameof(PushAsync), i => transition!(view, i), 16, 250, Easing.SinOut) : Task.CompletedTask;
        
        UpdateShell();
    
        await task;
    
        // The previous view is hidden only after the animation, so it stays behind the incoming
        // view while it scales in.
        CurrentContentView.IsVisible = true;
        current.IsVisible = false;
    }

    public async Task AddToLookupAsync(CustomContentView modal)
    {
        // SetupStatusBars runs after the modal is added, so the status bars match the new top
        // view.
        await UseLockAsync(async () => await UseMainThreadAsync(() =>
        {
            Modals.Add(modal);
            SetupStatusBars();
            return Task.CompletedTask;
        }));
    }

    public async Task ClearLookupAsync()
    {
        await UseLockAsync(async () =>
        {
            // Re-applies the current stack, passing _canAccessUi.
            SetCurrentNavigationStack(_navigationManager.CurrentNavigationStackType, _canAccessUi);
            await Task.CompletedTask;
        });
    }
    
    #region IInnerNavigation

    public Task RequestInnerNavigationStackEnumAsync(NavigationStackEnum navigationStackEnum)
    {
        // The stack change is scheduled only if the navigation manager accepts the new type;
        // otherwise nothing happens.
        return
            _navigationManager.TrySetNavigationStackType(navigationStackEnum)
                ? UseMainThreadAsync(async () => await UseLockAsync(async () =>
                {
                    SetCurrentNavigationStack(navigationStackEnum, false);
                    await Task.CompletedTask;
                }))
                : Task.CompletedTask;
    }

    public Task UpdateShell()
    {
        return UseMainThreadAsync(() =>
        {
            // At most one tab is marked active, the one matching the current stack type.
            var current = _navigationManager.CurrentNavigationStackType;
            OffersTab.IsActive = current == NavigationStackEnum.Offers;
            FlyerTab.IsActive = current == NavigationStackEnum.Flyer;
            AislesTab.IsActive = current == NavigationStackEnum.Aisles;
            QuickShopTab.IsActive = current == NavigationStackEnum.QuickShop;
            AccountTab.IsActive = current == NavigationStackEnum.Account;

            return Task.CompletedTask;
        });
    }

    public Task UpdateHeader(NavigationBarVisibilityEnum newValue)
    {
        return UseMainThreadAsync(() =>
        {
            // Stops any running header slide and resets its offset, so a new state never starts
            // mid-animation.
            Header.AbortAnimation("translate");
            
            Header.TranslationY = 0;
            
            switch (newValue)
            {
                case NavigationBarVisibilityEnum.Hidden:
                    IsNavigationBarVisible = false;
                    HeaderRowHeight = 0;
                    break;
                case NavigationBarVisibilityEnum.AboveContent:
                    NavigationBarGridRow = 0;
                    HeaderRowHeight = 70;
                    IsNavigationBarVisible = true;
                    
                    _ = AnimateAsync("translate",
                        i =>
                        {
                            // Slides the header down into place: with Height 70, i = 0 gives -70,
                            // i = 0.5 gives -35 and i = 1 gives 0.
                            Header.TranslationY = (1 - i) * -Header.Height;
                        },
                        easing: Easing.SinOut,
                        onFinish: (_, final) =>
                        {
                            if (final) Header.TranslationY = 0;
                        });
                    break;
                case NavigationBarVisibilityEnum.BelowContent:
                    NavigationBarGridRow = 1;
                    HeaderRowHeight = 70;
                    IsNavigationBarVisible = true;

                    _ = AnimateAsync("translate",
                        i =>
                        {
                            // Slides the header up out of view; onFinish then hides the bar even
                            // if the animation was cut short, and resets the offset only when it
                            // completed.
                            Header.TranslationY = i * -Header.Height;
                        },
                        onFinish: (_, final) =>
                        {
                            IsNavigationBarVisible = false;
                            if (final) Header.TranslationY = 0;
                        });
                    break;
            }

            return Task.CompletedTask;
        });
    }

    #endregion
}
