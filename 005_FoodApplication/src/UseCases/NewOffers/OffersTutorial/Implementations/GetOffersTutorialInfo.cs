/*
 * Assembles the offers tutorial view model on a thread-pool task from the given tutorial steps and
 * the current user, environment and app flags. Each of the four step slots takes the first entry
 * with that step value. Duplicates after the first are ignored, and a step that is absent leaves
 * its slot null.
 */
using Food.Application.Caches;
using Food.Application.Services;
using Food.Application.ViewModels.Offers.OffersTutorial;
using Food.Definitions.Enums;
using Food.Definitions.Models.Tutorials;
using Food.Services.EnvironmentConfigs;
using Microsoft.Maui.Controls;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;

namespace Food.Application.UseCases.NewOffers.OffersTutorial.Implementations;

public class GetOffersTutorialInfo : IGetOffersTutorialInfo
{
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();
    private static IEnvironmentConfigsService _env => DependencyService.Get<IEnvironmentConfigsService>();
    private static IAppContext _appContext => DependencyService.Get<IAppContext>();

    public Task<OffersTutorialViewModel> ExecuteAsync(List<OffersTutorialModel> tutorialTypes)
    {
        // A null list makes FirstOrDefault throw ArgumentNullException, which surfaces through the
        // returned task.
        return Task.Run(() =>
        {
            // Without a cached user, both the membership flag and the authentication flag read as
            // false.
            return new OffersTutorialViewModel
            {
                CartTutorial = tutorialTypes.FirstOrDefault(t => t.TutorialStepEnum == OffersTutorialStepEnum.Cart),
                CardTutorial = tutorialTypes.FirstOrDefault(t => t.TutorialStepEnum == OffersTutorialStepEnum.Card),
                QuickShopTutorial = tutorialTypes.FirstOrDefault(t => t.TutorialStepEnum == OffersTutorialStepEnum.QuickShop),
                BiometryTutorial = tutorialTypes.FirstOrDefault(t => t.TutorialStepEnum == OffersTutorialStepEnum.Biometry),
                EcommEnable = _env.EnableEcomm,
                IsMember = _userCache.User?.IsMember ?? false,
                IsAuthenticated = _userCache.User?.IsAuthenticated ?? false,
                IsSyveLin = _appContext.IsSyveLinApp,
                IsValrolia = _appContext.IsValroliaApp,
                IsBranoZo = _appContext.IsBranoZoApp
            };
        });
    }
}
