/*
 * Reads prices and point counts out of product display text, and builds analytics payloads for
 * products. The regexes are compiled once and shared. The price reader splits the text on a number
 * pattern and keeps the first piece containing a dollar sign. The points reader returns the first
 * run of digits found across line parts.
 */
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using Food.Application.ViewModels.Offers;
using static Food.Definitions.Models.Products.ProductModel;
using JalbeRa.Definitions.Helpers;

namespace Food.Application.Helpers
{
    public static class ProductHelper
    {
        #region Private Static Fields

        /// <summary>
        /// Matches a number with an optional sign and a decimal point or comma, plus optional
        /// leading dollar signs or trailing percent or dollar signs. The outer capture group makes
        /// Split return the matches too.
        /// </summary>
        private static readonly Regex RewardNumberRegex = new Regex(@"((?:[+-]?\$+\s*)?[+-]?(?:[0-9]+[.,]?[0-9]*|[.,][0-9]+)(?:\s*[%$]+)?)", RegexOptions.Compiled);

        private static ConcurrentDictionary<string, OffersViewProductCarouselViewModel.OffersViewProductViewModel> _newProducts = new ConcurrentDictionary<string, OffersViewProductCarouselViewModel.OffersViewProductViewModel>();

        #endregion Private Static Fields

        #region Public Static Fields

        public static readonly Regex PointsNumberExtractionRegex = new Regex(@"(?<numeric>[0-9]+)", RegexOptions.Compiled);

        #endregion Public Static Fields

        #region Public Static Methods

        public static string ToEffectivePrice(ProductsCarouselViewModel.NewPriceSetViewModel CurrentPriceSet)
        {
            // Because captured groups appear in Split's output, "Now $3,99 each" yields the piece
            // "$3,99", which becomes "3.99"; text with no dollar sign gives an empty string.
            foreach (var part in RewardNumberRegex.Split(CurrentPriceSet?.EffectivePriceFirstLine ?? string.Empty))
            {
                if (part.Contains('$'))
                {
                    return part.Replace("$", string.Empty).Replace(',', '.').Trim();
                }
            }

            return string.Empty;
        }

        /// <summary>
        /// Returns a dictionary whose "items" entry is a one-element list; quantity is added only
        /// when isSelectItem is false.
        /// </summary>
        public static Dictionary<string, object> GetProductTrackingInfo(OffersViewProductCarouselViewModel.OffersViewProductViewModel product, string trackingItemsListName, int quantity, bool isSelectItem = false)
        {
            // Name parts are joined with no separator, and a null BrandParts becomes an empty
            // brand; product and its AnalyticsNames must be non-null.
            var item = new Dictionary<string, object>
            {
                ["item_name"] = string.Join("", product.AnalyticsNames),
                ["item_id"] = product.Sku,
                ["price"] = StringHelper.GetDouble(product.EffectiveProductPrice),
                ["item_brand"] = string.Join("", product.BrandParts ?? new List<string>(0)),
                ["item_category"] = string.Join("", product.AnalyticsCategory ?? string.Empty),
                ["item_list_name"] = trackingItemsListName,
            };

            if (!isSelectItem)
            {
                item.Add("quantity", quantity);
            }

            return new Dictionary<string, object>
            {
                { "items", new List<Dictionary<string, object>> { item } }
            };
        }

        /// <summary>
        /// Walks every part of every line in order and returns the digits of the first match, e.g.
        /// parts "Earn" then "500 pts" give 500. A null list, no digits, or digits too large for
        /// int give 0.
        /// </summary>
        public static int GetPointsInIcon(List<ProductLineModel> productLineModels)
        {
            var points = productLineModels?
                .SelectMany(x => x.Parts.Select(a => a.Text))
                .Select(x => PointsNumberExtractionRegex.Match(x))
                .FirstOrDefault(x => x.Success)?
                .Groups["numeric"].Value;

            if (points is not null && int.TryParse(points, out var result))
            {
                return result;
            }

            return 0;
        }

        #endregion Public Static Methods
    }
}
