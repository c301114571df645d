using Food.Definitions.Enums;
using Food.Gateway.APIClient.Enums;
using Food.Services.EnvironmentConfigs;
using Microsoft.Maui.Controls;

namespace Food.Gateway.APIClient.Models.Account
{
    /// <summary>
    /// Maps the server's loyalty program code to the app's program.
    /// </summary>
    public static class ApiLoyaltyProgramExtensions
    {
        private static IEnvironmentConfigsService _env =>
            DependencyService.Get<IEnvironmentConfigsService>();
        /// <summary>
        /// SyveLin and BranoZo both become Dortevik; when Air Miles is turned off in the environment
        /// config, AirMiles becomes Sans; an unknown code gives None.
        /// </summary>
        public static LoyaltyProgramEnum ToBusiness(this ApiLoyaltyProgram value)
        {
            return value switch
            {
                ApiLoyaltyProgram.Dortevik => LoyaltyProgramEnum.Dortevik,
                ApiLoyaltyProgram.AirMiles => _env.DisableAirMiles ? LoyaltyProgramEnum.SansDortevik : LoyaltyProgramEnum.AirMiles,
                ApiLoyaltyProgram.ThunderBucks => LoyaltyProgramEnum.ThunderBucks,
                ApiLoyaltyProgram.SyveLin => LoyaltyProgramEnum.Dortevik,
                ApiLoyaltyProgram.BranoZo => LoyaltyProgramEnum.Dortevik,
                ApiLoyaltyProgram.SansDortevik => LoyaltyProgramEnum.SansDortevik,
                _ => LoyaltyProgramEnum.None
            };
        }
    }
}
