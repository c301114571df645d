/*
 * Reports whether the offers tutorial popups are ready by comparing how many tutorial entries have
 * been collected with a count derived from environment configuration and the user's loyalty
 * program. Both services are fetched from the dependency service on each read.
 */
using Food.Application.Caches;
using Food.Definitions.Enums;
using Food.Services.EnvironmentConfigs;
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Components
{
    public class OffersInstructionsPopupsViewModel : BaseViewModel
    {
        #region Private Properties

        private static IEnvironmentConfigsService _env => DependencyService.Get<IEnvironmentConfigsService>();

        private static IUserCache _userCache => DependencyService.Get<IUserCache>();

        #endregion

        public bool IsReady
        {
            get
            {
                // && binds before ?:, so the count is 4 only when Ecomm is enabled and the program
                // is not AirMiles. Ecomm off gives 2 for any program.
                var utilityRunningExpectedValue = _env.EnableEcomm && _userCache.LoyaltyProgram != LoyaltyProgramEnum.AirMiles ? 4 : 2;

                return TutorialTypes.Count == utilityRunningExpectedValue;
            }
        }

        public List<Food.Definitions.Models.Tutorials.OffersTutorialModel> TutorialTypes { get; } = new List<Food.Definitions.Models.Tutorials.OffersTutorialModel>();
    }
}
