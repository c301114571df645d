/*
 * Immutable ad entry pairing an image Uri, a target link Uri and a title, all stored as passed
 * without checks.
 */
using System;

namespace Food.Definitions.Models.Ads
{
    public class AdModel
    {
        public AdModel(
            Uri imageSource,
            Uri link,
            string title)
        {
            ImageSource = imageSource;
            Link = link;
            Title = title;
        }

        public Uri ImageSource { get; }
        public Uri Link { get; }
        public string Title { get; }
    }
}
