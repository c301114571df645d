/*
 * Supplies resource names for decorative shapes such as dot rules, arrows, curves, ellipses,
 * circles, shadows and barcode-scanner overlays. Every member is a fixed string with no language
 * or service lookup, so the values never change at run time.
 */
using Food.Resources.Services;

namespace Food.Resources.Valrolia.Services.Implementations
{
    public class ShapeService : IShapeService
    {
        public string Shape_HorizontalDots_Small => "img_hr_dots_small";
        public string Shape_HorizontalDots_Medium => "img_hr_dots_medium";
        public string Shape_HorizontalDots_Large => "img_hr_dots_large";
        public string Shape_ArrowLeft => "img_arrow_left";
        public string Shape_OrangeCurve => "img_ext_orange_curve";
        public string Shape_ArrowLeft_Dortevik_Purple => "img_arrow_left_dortevik_purple";
        public string Shape_ArrowLeft_Dortevik_Blue => "img_arrow_left_dortevik_blue";
        public string Shape_ArrowLeft_Dortevik_Orange => "img_arrow_left_dortevik_orange";
        public string Shape_ArrowLeft_SansDortevik_Red => "img_arrow_left_sansmoi_red";
        /// <summary>
        /// Some shapes resolve to icon_-prefixed or unprefixed assets, as here and in the circles
        /// and grey_bubble. A name's prefix therefore doesn't show which property group it belongs
        /// to.
        /// </summary>
        public string Shape_Bubble_Points => "icon_ellipse_red_pts";
        public string Shape_Ellipse_Gray => "img_ellipse_gray";
        public string Shape_Ellipse_HalfLong_Red => "img_ellipse_half_long_red";
        public string Shape_Ellipse_HalfLong_Blue => "img_ellipse_half_long_blue";
        public string Shape_Ellipse_Half_Red => "img_ellipse_half_red";
        public string Shape_Ellipse_Red => "img_ellipse_red";
        public string Shape_GrayCurve_Bottom => "img_gray_curve_buttom";
        public string Shape_GrayCurve_Top => "img_gray_curve_top";

        public string Shame_ArrowDialogUp => "img_arrow_dialog_up";

        public string Shape_RedCurve_Bottom => "img_red_curve_buttom";

        public string Shape_CirclePurple => "icon_circle_purple";
        public string Shape_CircleRed => "icon_circle_red";
        public string Shape_Gray_Dots => "img_gray_dots";
        public string Shape_Purple_Dots => "img_purple_dots";

        public string Shape_Shadow => "img_shadow";

        public string Shape_DotsCut_Bottom => "img_dots_cut_bottom";
        public string Shape_DotsCut_Top => "img_dots_cut_top";
        public string Shape_DotsCut_Shadow_Top => "img_dots_cut_shadow_top";
        public string Shape_DotsCut_Shadow_Bottom => "img_dots_cut_shadow_bottom";
        public string Shape_DashedHorizontal => "img_dashed_horizontal";

        /// <summary>
        /// The only name in this class with a file extension, so it must match the asset file name
        /// including .png.
        /// </summary>
        public string Shape_BarCodeTileShadow => "ombre.png";
        /// <summary>
        /// These are the normal and _Success variants of the same overlay, exposed as two separate
        /// names for the caller to switch between.
        /// </summary>
        public string Shape_BarCodeOverlayCorners => "scanning_corners";
        public string Shape_BarCodeOverlayCorners_Success => "scanning_corners_success";

        public string Shape_GreyBubble => "grey_bubble";
    }
}
