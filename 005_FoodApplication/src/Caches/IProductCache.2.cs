using Food.Definitions.Models.Products;

namespace Food.Application.Caches;

public partial interface IProductCache
{
}
