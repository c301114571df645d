/*
 * Reports which store variant the app runs as by comparing the configured StoreType with each enum
 * value.
 */
using Food.Services.AppConfigs;

namespace Food.Application.Services.Implementations
{
    public class AppContext : IAppContext
    {
        /// <summary>
        /// Looked up on every property read, so each flag reflects the current StoreType.
        /// </summary>
        private IAppConfigsService _appConfigService => Microsoft.Maui.Controls.DependencyService.Get<IAppConfigsService>();

        public bool IsValroliaApp => _appConfigService.StoreType == Definitions.Enums.FoodStoreEnum.Valrolia;
        public bool IsSyveLinApp => _appConfigService.StoreType == Definitions.Enums.FoodStoreEnum.SyveLin;
        public bool IsBranoZoApp => _appConfigService.StoreType == Definitions.Enums.FoodStoreEnum.BranoZo;

        public bool IsBranoZoOrSyveLin => IsSyveLinApp || IsBranoZoApp;
    }
}
