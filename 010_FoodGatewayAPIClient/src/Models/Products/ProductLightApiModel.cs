/*
 * Flat product record with catalog identifiers, descriptive text, category and brand data,
 * classifications, a province and a relevance score. It has no behaviour, and every property is a
 * plain settable value. Numeric ids are long, while codes and the health score are kept as text.
 */
namespace Food.Gateway.APIClient.Models.Products;

public class ProductLightApiModel
{
	public bool Active { get; set; }
    public string Brand { get; set; }
    public long BrandId { get; set; }
    /// <summary>
    /// Classification entries use the type from the gateway products models.
    /// </summary>
    public Gateways.Products.Models.ClassificationApiModel[] Classifications { get; set; }
    public string CustomerCategory { get; set; }
    public int CustomerCategoryDisplayOrder { get; set; }
    public long CustomerCategoryId { get; set; }
    public string Description { get; set; }
    public string Format { get; set; }
    public string HealthScore { get; set; }
    public string ImageName { get; set; }
    public string Ingredients { get; set; }
    public string Name { get; set; }
    public string ProductFamilyDescription { get; set; }
    public long ProductFamilyId { get; set; }
    public long ProductId { get; set; }
    /// <summary>
    /// Uses the AddressProvinceEnum from this client's own Enums namespace.
    /// </summary>
    public Enums.AddressProvinceEnum Province { get; set; }
    public double Relevance { get; set; }
    public string SubBrand { get; set; }
    public long SubBrandId { get; set; }
    public string TrimValroliaSAPNumber { get; set; }
    public string Type { get; set; }
    public string UpcDerived { get; set; }
    public string UpcProdCode { get; set; }
}
