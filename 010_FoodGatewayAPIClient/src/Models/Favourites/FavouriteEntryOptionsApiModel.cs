/*
 * Picking configuration and option codes attached to a favourite entry.
 */
namespace Food.Gateway.APIClient.Models.Favourites;

public class FavouriteEntryOptionsApiModel
{
    public string PickingConfigurationCode { get; set; }
    public string PickingOptionCode { get; set; }
}
