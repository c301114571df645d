/*
 * Debug screen whose controls open pages chosen at run time or sign the user out. Each click
 * handler passes its work through HandleExceptionAsync and then UseLockAsync from the base page
 * before acting. Navigation targets come from the clicked control's TargetPageType and are built
 * with Activator.CreateInstance, so each target type needs a public parameterless constructor.
 */
using Food.Components;
using Food.Pages.DebugPages.EnvironmentPages;
using Food.Resources;
using JalbeRa.Controls;
using Page = Microsoft.Maui.Controls.Page;

namespace Food.Pages.DebugPages;

public partial class DebugPage : CustomContentPage
{
    public DebugPage()
    {
        InitializeComponent();

        // This must follow InitializeComponent, which assigns the named scroll view; binding it to
        // the page itself lets its XAML reach CurrentLanguage.
        MainCustomScrollView.BindingContext = this;
    }

    public string CurrentLanguage =>
        GenericTextResource.DebugView_Language;

    private async void NavigationLink_Clicked(object sender, EventArgs e) =>
        await HandleExceptionAsync
            (
                async () =>
                {
                    await UseLockAsync
                        (
                            async () =>
                            {
                                // Senders that are not a NavigationLinkMenuItem, or whose
                                // TargetPageType is null, are ignored and nothing is pushed.
                                if (sender is NavigationLinkMenuItem
                                    {
                                        TargetPageType: not null and var targetPageType
                                    })
                                {
                                    // The created instance must be a CustomContentPage, otherwise
                                    // the cast throws.
                                    await Navigation.PushAsync
                                        (
                                            (CustomContentPage) Activator.CreateInstance(targetPageType) !
                                        );
                                }
                            }
                        );
                }
            );

    private async void SignOutCustomButton_Clicked(object sender, EventArgs e) =>
        await HandleExceptionAsync
            (
                async () =>
                {
                    await UseLockAsync
                        (
                            async () =>
                            {
                                await App.SignOutAsync();
                            }
                        );
                }
            );

    private async void DebugButton_Clicked(object sender, EventArgs e) =>
        await HandleExceptionAsync
            (
                async () =>
                {
                    await UseLockAsync
                        (
                            async () =>
                            {
                                // Unlike NavigationLink_Clicked there is no check here: the sender
                                // must be a DesignSystemNavigationButton with a non-null
                                // TargetPageType naming a Page type, or the cast or CreateInstance
                                // throws.
                                await Navigation.PushAsync
                                    (
                                        (Page) Activator.CreateInstance
                                            (
                                                ((DesignSystemNavigationButton) sender).TargetPageType !
                                            )
                                    );
                            }
                        );
                }
            );
}
