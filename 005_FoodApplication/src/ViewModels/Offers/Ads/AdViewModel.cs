/*
 * Copies an ad's image, link and title from its model once, at construction; all three are
 * read-only, so no change notifications are raised.
 */
using Food.Application.ViewModels.Stores;
using Food.Definitions.Models.Ads;
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Offers.Ads;

public class AdViewModel : BaseViewModel
{
    public AdViewModel(AdModel model)
    {
        ImageSource = model.ImageSource;
        Link = model.Link;
        Title = model.Title;
    }

    public Uri ImageSource { get; }

    public Uri Link { get; }

    public string Title { get; }
}
