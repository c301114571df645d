/*
 * Carries a category image record; UserId is nullable so it may be absent.
 */
namespace Food.Gateway.APIClient.Gateways.Aisles.Models
{
    public class CategoryImageApiModel
    {
        public string CategoryId { get; set; }

        public string Format { get; set; }

        public long Id { get; set; }

        public string Path { get; set; }

        public long? UserId { get; set; }
    }
}
