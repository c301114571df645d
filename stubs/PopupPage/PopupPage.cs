// Stand-in for the popup library's PopupPage (no registry serves the library here): a content page that
// PopupNavigation shows above the current page.
namespace JalbeRa.Controls.Popups.PopupPages;

public class PopupPage : ContentPage
{
}
