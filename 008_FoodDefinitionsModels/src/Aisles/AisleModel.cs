/*
 * Immutable aisle with an id, a display name and a Uri for the page that shows it; values are
 * stored unchecked.
 */
using System;

namespace Food.Definitions.Models.Aisles
{
    public class AisleModel
    {
        public AisleModel(string id, string name, Uri webviewUrl)
        {
            Id = id;
            Name = name;
            WebViewUrl = webviewUrl;
        }

        public string Id { get; }
        public string Name { get; }
        public Uri WebViewUrl { get; }
    }
}
