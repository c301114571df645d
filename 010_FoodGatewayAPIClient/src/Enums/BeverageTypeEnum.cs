/*
 * Names the two beverage kinds the API distinguishes: beer and wine.
 */
namespace Food.Gateway.APIClient.Enums
{
    public enum BeverageTypeEnum
    {
        BEER,
        WINE
    }
}
