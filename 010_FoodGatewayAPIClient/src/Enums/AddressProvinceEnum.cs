/*
 * Lists the thirteen two-letter province and territory codes used in API addresses; member numbers
 * follow declaration order.
 */
using Food.Definitions.Enums;

namespace Food.Gateway.APIClient.Enums
{
    public enum AddressProvinceEnum
    {
        AB,
        BC,
        MB,
        NB,
        NL,
        NS,
        NT,
        NU,
        ON,
        PE,
        QC,
        SK,
        YT
    }
}
