using System.Reflection;
using Food.Components.Stores;
using Food.Pages;
using Food.Pages.Onboarding;
using Food.Pages.Stores;
using Food.Resources;
using JalbeRa.Controls;
using Microsoft.Maui.Controls;

namespace Food.Tests.Screens;

/// <summary>
/// What a user does on the screen of a headless app: find what is shown, tap it; and the way into the app's main
/// page that a visitor without an account takes (Skip, choose a store).
/// </summary>
public static class Screen
{
    private static readonly MethodInfo SendTapped =
        typeof(TapGestureRecognizer).GetMethod("SendTapped", BindingFlags.NonPublic | BindingFlags.Instance)!;

    /// <summary>The page the screen shows: the top modal page, else the navigation's current page.</summary>
    public static Page Shown(this HeadlessApp app)
    {
        app.AttachPages();
        Page shown = app.Window.Page!.Navigation.ModalStack.LastOrDefault() ?? app.Window.Page!;
        while (shown is NavigationPage navigation)
            shown = navigation.CurrentPage;
        return shown;
    }

    public static IEnumerable<T> Find<T>(this Element root) =>
        ((IVisualTreeElement)root).GetVisualTreeDescendants().OfType<T>();

    public static Button Button(this Element root, string text) =>
        root.Find<Button>().FirstOrDefault(x => x.Text == text && x.IsVisible)
        ?? throw new InvalidOperationException($"No button \"{text}\" on {root.GetType().Name}");

    public static void Tap(this Element element)
    {
        if (element is Button button)
            ((IButtonController)button).SendClicked();
        else if (element is View view)
            foreach (var tap in view.GestureRecognizers.OfType<TapGestureRecognizer>())
                SendTapped.Invoke(tap, [view, null]);
    }

    /// <summary>Waits until the screen shows a page of the type (the app's own loads and navigation run meanwhile).</summary>
    public static async Task<T> WaitForAsync<T>(this HeadlessApp app, Func<T, bool>? ready = null, int seconds = 20) where T : Page
    {
        var until = DateTime.UtcNow.AddSeconds(seconds);
        while (DateTime.UtcNow < until)
        {
            var page = await app.OnMainAsync(() => Task.FromResult(app.Shown() as T));
            if (page is not null && (ready is null || await app.OnMainAsync(() => Task.FromResult(ready(page)))))
                return page;
            await Task.Delay(50);
        }
        var shown = await app.OnMainAsync(() => Task.FromResult(app.Shown()));
        throw new TimeoutException($"The screen did not show {typeof(T).Name}; it shows {shown.GetType().Name}. "
                                   + $"Errors: {string.Join("; ", app.Errors.Select(e => e.Message))}; alerts: {string.Join("; ", app.Alerts)}; "
                                   + $"unhandled: {string.Join("; ", HeadlessApp.Unhandled.Select(e => e.Message))}");
    }

    /// <summary>From the greeting: Skip, the first store of the list as preferred store, and the main page with its
    /// tabs (an anonymous session).</summary>
    public static Task<MasterPage> EnterAsVisitorAsync(this HeadlessApp app) =>
        app.EnterAsync(OffersTextResource.LoadingPage_SignInPage_Skip);

    /// <summary>From the greeting: Log in (the sign-in stand-in's member), and on to the main page.</summary>
    public static Task<MasterPage> EnterAsMemberAsync(this HeadlessApp app) =>
        app.EnterAsync(OffersTextResource.LoadingPage_SignInPage_LogIn);

    /// <summary>Taps the greeting's button, then goes through what stands between it and the main page as a user
    /// does: the first store of the list, the loyalty program's onboarding ("proceed").</summary>
    private static async Task<MasterPage> EnterAsync(this HeadlessApp app, string greetingButton)
    {
        // The greeting's buttons are tapped once it is shown (its start checks done), as on a phone; a tap while the
        // greeting is still busy (its lock held) is not taken: the user taps again.
        for (var tap = 0; ; tap++)
        {
            var greeting = await app.WaitForAsync<LoadingPage>(page => page.Vm.ShowGreeting && page.Find<Button>().Any(b => b.Text == greetingButton && b.IsVisible));
            await app.OnMainAsync(() =>
            {
                greeting.Button(greetingButton).Tap();
                return Task.CompletedTask;
            });
            await Task.Delay(1000);
            if (tap == 4 || await app.OnMainAsync(() => Task.FromResult(app.Shown() != greeting || greeting.IsLockInUse)))
                break;
        }

        for (var step = 0; step < 5; step++)
        {
            var next = await app.WaitForAsync<Page>(page => page switch
            {
                MasterPage master => master.CurrentContentView is not null,
                StoreSelectionPage stores => stores.Vm.Stores.Count > 0 && !stores.Vm.HasSelectedStore,
                OnboardingPage_Dortevik or OnboardingPage_SansDortevik => true,
                _ => false,
            });
            switch (next)
            {
                case MasterPage master:
                    return master;
                case StoreSelectionPage stores:
                    await app.OnMainAsync(async () =>
                    {
                        stores.Vm.SelectedStore = stores.Vm.Stores[0];
                        await Task.Yield();
                        // The details' own "select" button (its text follows the language the user's settings chose).
                        stores.Find<StoreDetails>().Single().FindByName<Button>("SelectButton").Tap();
                    });
                    break;
                default:
                    await app.OnMainAsync(() =>
                    {
                        next.FindByName<Button>("ProceedButton").Tap();
                        return Task.CompletedTask;
                    });
                    break;
            }
            await Task.Delay(100);
        }
        throw new InvalidOperationException("The main page did not open");
    }
}
