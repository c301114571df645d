/*
 * Async contract turning a List of OffersTutorialModel entries into one OffersTutorialViewModel;
 * it takes no cancellation token.
 */
using Food.Application.ViewModels.Offers.OffersTutorial;
using Food.Definitions.Models.Tutorials;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace Food.Application.UseCases.NewOffers.OffersTutorial;

public interface IGetOffersTutorialInfo
{
    Task<OffersTutorialViewModel> ExecuteAsync(List<OffersTutorialModel> tutorialTypes);
}
