using System.Collections.Generic;
using Food.Resources.Services;
using Microsoft.Maui.Hosting;

namespace Food.Resources.Valrolia.Services.Implementations
{
    public class FontService : IFontService
    {
        internal const string FontValrolia = "FontValrolia";
        internal const string FontBarlowBoldItalic = "FontBarlowBoldItalic";

        /// <summary>
        /// A new list is built on every read, so callers that change the returned list do not
        /// affect later reads.
        /// </summary>
        public List<FontDescriptor> CustomFonts => new List<FontDescriptor>
        {
            new FontDescriptor("FontValrolia.ttf", FontValrolia, null),
            new FontDescriptor("Barlow-BoldItalic.ttf", FontBarlowBoldItalic, null)
        };

        /// <summary>
        /// Headings and special body text share the same Barlow bold italic alias.
        /// </summary>
        public string FontHeading => FontBarlowBoldItalic;
        public string FontBodySpecial => FontBarlowBoldItalic;
        /// <summary>
        /// Glyph strings from CustomIcons render only in this font, so this alias must match the
        /// one registered for FontValrolia.ttf.
        /// </summary>
        public string FontCustomIcons => FontValrolia;
    }
}
