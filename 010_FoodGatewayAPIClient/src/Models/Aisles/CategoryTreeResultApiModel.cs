/*
 * Represents a category node from the API tree, with optional children, and converts it either to
 * a single AisleModel or recursively to an AisleTreeModel. Both conversions read the current
 * language from the translate service: French names stay as given, while other languages go
 * through ConvertPascalToSentenceCase. The webview link joins webviewsBase, the
 * AislesTextResource.WebviewUriPart_BeforeAisles segment and the node's Url with
 * Flurl.Url.Combine.
 */
using System;
using System.Linq;
using Food.Definitions.Models.Aisles;
using Food.Gateway.APIClient.Enums;
using Food.Gateway.APIClient.Gateways.Aisles.Models;
using Food.Resources;
using Flurl;
using JalbeRa.Definitions.Helpers;
using JalbeRa.Definitions.Enums;
using JalbeRa.Resources.TranslateService;
using Microsoft.Maui.Controls;

namespace Food.Gateway.APIClient.Models.Aisles
{
    public class CategoryTreeResultApiModel
    {
        /// <summary>
        /// Resolved from DependencyService on every access, not cached.
        /// </summary>
        private static ITranslateService _translateService =>
            DependencyService.Get<ITranslateService>();
        public bool HasChildren { get; set; }
        public CategoryTreeResultApiModel[] Children { get; set; }
        public string Content { get; set; }
        public string Description { get; set; }
        public DateTime? EndDate { get; set; }
        public string HybrisProductSearch { get; set; }
        public string Id { get; set; }
        public CategoryImageApiModel[] Images { get; set; }
        public string Lang { get; set; }
        public int Level { get; set; }
        public string Logo { get; set; }
        public string Name { get; set; }
        public int NumberProductsOn { get; set; }
        public int NumberProductsQc { get; set; }
        public int NumberProducts { get; set; }
        public CategoryTreeResultApiModel Parent { get; set; }
        public CategoryTreeResultApiModel ThemedBasket { get; set; }
        public CategoryTreeResultApiModel Aisle { get; set; }
        public int Position { get; set; }
        public BranchProvinceEnum Provinces { get; set; }
        public int SequenceNb { get; set; }
        public DateTime? StartDate { get; set; }
        public CategoryTreeResultTypeEnum Type { get; set; }
        public string Url { get; set; }



        /// <summary>
        /// A null webviewsBase throws on ToString. The Name assignment writes the converted name
        /// back into this node before passing it on, so a second call starts from the already
        /// converted text.
        /// </summary>
        public AisleModel ToBusiness(Uri webviewsBase)
        {
            return new AisleModel
            (
                Id,
                Name = _translateService.CurrentLanguage == LanguageEnum.French ? Name : StringHelper.ConvertPascalToSentenceCase(Name),
                new Uri(Flurl.Url.Combine(webviewsBase.ToString(), AislesTextResource.WebviewUriPart_BeforeAisles, Url))
            );
        }

        /// <summary>
        /// Children are sorted by ascending Position, keeping source order on ties because OrderBy
        /// is stable, then converted with the same base; a null Children passes null.
        /// </summary>
        public AisleTreeModel ToTree(Uri webviewsBase)
        {
            return new AisleTreeModel
            (
                Id,
                Name = _translateService.CurrentLanguage == LanguageEnum.French ? Name : StringHelper.ConvertPascalToSentenceCase(Name),
                new Uri(Flurl.Url.Combine(webviewsBase.ToString(), AislesTextResource.WebviewUriPart_BeforeAisles, Url)),
                Children?.OrderBy(x => x.Position)?.Select(x => x.ToTree(webviewsBase))
            );
        }
    }
}
