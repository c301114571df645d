using System.Collections.Generic;
using Food.Resources.Services;
using Microsoft.Maui.Hosting;
using JalbeRa;

namespace Food.Resources.Services
{
    /// <summary>
    /// Contains the name of each font file that wholesale uses, in XAML.
    /// Needed to make sure including fonts works between OS.
    /// </summary>
    public interface IFontService
    {
        /// <summary>
        /// Each entry registers one font file with MAUI; the alias strings returned below must
        /// match the aliases registered here, or XAML silently falls back to the default font.
        /// </summary>
        public List<FontDescriptor> CustomFonts { get; }

        /// <summary>
        /// Has no default body, so every implementation must supply the heading font.
        /// </summary>
        public string FontHeading { get; }

        // REF section 10.3 FONTS
        public string FontJoinProgram => "FontBarlowBoldItalic";

        // REF section 10.3 FONTS
        public string FontBodyMedium => "FontRoboto500";

        // REF section 10.3 FONTS
        public string FontBodyBold => "FontRoboto700";

        // REF section 10.3 FONTS
        public string FontBodyRegular => "FontRoboto400";

        // REF section 10.3 FONTS
        public string FontBodySpecial { get; }

        /// <summary>
        /// Dortevik brand fonts come in three weights, bold, medium and regular, each needing its own
        /// registered alias.
        /// </summary>
        public string FontDortevikBrand => "FontHafferBold";

        public string FontDortevikBrandMedium => "FontHafferMedium";

        public string FontDortevikBrandRegular => "FontHafferRegular";

        /// <summary>
        /// big font type, mostly for short price number
        /// </summary>
        public string FontBodySpecialBig => "FontRoboto700";

        /// <summary>
        /// Has no default, so the implementing class decides which icon font file is used.
        /// </summary>
        public string FontCustomIcons { get; }

        /// <summary>
        /// Button typface, contains icons that are shown in colored buttons
        /// </summary>
        public string FontButtons => "FontRoboto700";

        /// <summary>
        /// small button typeface, contains icon that appear with text in pale buttons
        /// </summary>
        public string FontSmallButtons => "FontRoboto500";
    }
}
