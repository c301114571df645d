/*
 * A named, unsigned point total from the API.
 */
namespace Food.Gateway.APIClient.Models.Account
{
    public class GetValroliaCardPointsResponseApiModel
    {
        public uint Total { get; set; }
        public string Name { get; set; }
    }
}
