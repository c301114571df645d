/*
 * Favourites response: the array of aisles, which may be null.
 */
namespace Food.Gateway.APIClient.Models.Favourites;

public class FavouritesResponseApiModel
{
    public AisleApiModel[]? Aisles { get; set; }
}
