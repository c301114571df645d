/*
 * Turns a sequence of products into a plain-text checklist with one line per product, then hands
 * it to the share service with the display text. The whole text is built before the share request
 * is awaited.
 */
using System.Text;
using System.Collections.Generic;
using System.Threading.Tasks;
using JalbeRa.Services.Xamarin.Essentials;
using Food.Application.ViewModels.Products;
using Microsoft.Maui.Controls;

namespace Food.Application.UseCases.Favourites.Implementations
{
    public class ExportProductList : IExportProductList
    {
        static IXamarijalbeRaShareService _share => DependencyService.Get<IXamarijalbeRaShareService>();

        public async Task ExecuteAsync(string displayText, IEnumerable<ProductViewModel> products)
        {
            var strBuilder = new StringBuilder();

            foreach (var product in products)
            {
                // Each line is "[ ] ", then the name parts joined by spaces, then the option text,
                // then the localized quantity label and value in brackets.
                strBuilder.Append("[ ] ");
                strBuilder.Append(string.Join(" ", product.NameParts).Trim());
                strBuilder.Append(string.Join(" ", (product.SelectedOption?.Text ?? "")).Trim());
                strBuilder.Append($" ({Food.Resources.QuickShopTextResource.ExportProductList_Quantity} {product.IncrementalInputModel.Text})");
                strBuilder.Append("\n");
            }

            await _share.RequestAsync(strBuilder.ToString(), displayText);
        }
    }
}
