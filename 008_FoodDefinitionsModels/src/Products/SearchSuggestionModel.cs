/*
 * Immutable search suggestion pairing display text with an absolute Uri to open.
 */
using System;

namespace Food.Definitions.Models.Products
{
    public class SearchSuggestionModel
    {
        public SearchSuggestionModel(
            string displayText,
            Uri webViewUrl)
        {
            // A relative Uri throws ArgumentException here; a null one throws on this property
            // access instead.
            if (!webViewUrl.IsAbsoluteUri)
                throw new ArgumentException("Url must be absolute", nameof(webViewUrl));

            DisplayText = displayText;
            WebViewUrl = webViewUrl;
        }

        public string DisplayText { get; }
        public Uri WebViewUrl { get; }
    }
}
