/*
 * Tells whether a category tree node is an aisle or a shop basket.
 */
namespace Food.Gateway.APIClient.Enums
{
    public enum CategoryTreeResultTypeEnum
    {
        AISLE,
        SHOP_BASKET
    }
}
