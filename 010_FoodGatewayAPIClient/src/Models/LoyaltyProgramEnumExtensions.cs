/*
 * Converts a business loyalty program to the integer code the API expects: 1, 2 and 3 for the
 * three listed programs.
 */
using Food.Definitions.Models;
using Newtonsoft.Json;
using System.Diagnostics.CodeAnalysis;

namespace Food.Gateway.APIClient.Models
{
    [SuppressMessage("ReSharper", "UnusedMember.Global")]
    public static class LoyaltyProgramEnumExtensions
    {
        public static int ToApi(this Definitions.Enums.LoyaltyProgramEnum source)
        {
            switch (source)
            {
                case Definitions.Enums.LoyaltyProgramEnum.LifeMiles:
                    return 1;
                case Definitions.Enums.LoyaltyProgramEnum.Aeroplan:
                    return 2;
                case Definitions.Enums.LoyaltyProgramEnum.Avion:
                    return 3;
                // Every other program value maps to 0, so such programs cannot be told apart once
                // converted.
                default:
                    return 0;
            }
        }
    }
}
