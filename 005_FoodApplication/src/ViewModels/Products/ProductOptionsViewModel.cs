/*
 * Copies an option's fields from the product model into get-only properties once, in the
 * constructor, so the view model's values stay fixed afterward.
 */
using Food.Definitions.Models.Products;

namespace Food.Application.ViewModels.Products
{
    public class ProductOptionsViewModel : JalbeRa.ViewModels.BaseViewModel
    {
        public ProductOptionsViewModel(ProductModel.ProductOptionsModel model)
        {
            IsDefaultOption = model.IsDefaultOption;
            Description = model.Description;
            Id = model.Id;
            PriceSetId = model.PriceSetId;
            Text = model.Text;
        }
        public bool IsDefaultOption { get; }
        public string Description { get; }
        public string Id { get; }
        /// <summary>
        /// Nullable, so an option can have no price set.
        /// </summary>
        public int? PriceSetId { get; }
        public string Text { get; }
    }
}
