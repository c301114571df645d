/*
 * Numbered loyalty-program codes from the API; the values jump from 4 to 14.
 */
namespace Food.Gateway.APIClient.Enums
{
    public enum ApiLoyaltyProgram
    {
        Dortevik = 1,
        AirMiles = 2,
        ThunderBucks = 3,
        SansDortevik = 4,
        SyveLin = 14,
        BranoZo = 15
    }
}
