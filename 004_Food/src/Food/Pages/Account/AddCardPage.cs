using JalbeRa.Controls;

namespace Food.Pages.Account;

/// <summary>
/// A full page around one add-card view (or a step of it), for when the view is opened outside MasterPage's
/// tabs: the navigation bar shows the view's title and a back press goes to the view first.
/// </summary>
public class AddCardPage : CustomContentPage
{
    public AddCardPage(CustomContentView view)
    {
        View = view ?? throw new ArgumentNullException(nameof(view));
        SetBinding(TitleProperty, new Binding(nameof(CustomContentView.Title), source: view));
        NavigationPage.SetBackButtonTitle(this, string.Empty);
        BackgroundColor = view.BackgroundColor;
        Content = view;
    }

    public CustomContentView View { get; }

    protected override bool OnBackButtonPressed() => View.OnBackButtonPressed() || base.OnBackButtonPressed();
}
