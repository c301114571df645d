/*
 * Declares read-only source strings for decorative shapes: dot rows, arrows, ellipses, curves,
 * circles, shadows and barcode overlay pieces. Several come as sets that differ only by a suffix
 * for size, colour or edge, so callers choose the variant by member name and implementations must
 * supply each one.
 */
namespace Food.Resources.Services;
public interface IShapeService
{
    string Shape_HorizontalDots_Small { get; }
    string Shape_HorizontalDots_Medium { get; }
    string Shape_HorizontalDots_Large { get; }
    string Shape_ArrowLeft { get; }
    string Shape_OrangeCurve { get; }
    string Shape_ArrowLeft_Dortevik_Purple { get; }
    string Shape_ArrowLeft_Dortevik_Blue { get; }
    string Shape_ArrowLeft_Dortevik_Orange { get; }
    string Shape_ArrowLeft_SansDortevik_Red { get; }
    string Shape_Bubble_Points { get; }
    string Shape_Ellipse_Gray { get; }
    string Shape_Ellipse_HalfLong_Red { get; }
    string Shape_Ellipse_HalfLong_Blue { get; }
    string Shape_Ellipse_Half_Red { get; }
    string Shape_Ellipse_Red { get; }
    string Shape_GrayCurve_Bottom { get; }
    string Shape_GrayCurve_Top { get; }
    string Shame_ArrowDialogUp { get; }
    string Shape_RedCurve_Bottom { get; }
    string Shape_CirclePurple { get; }
    string Shape_CircleRed { get; }
    string Shape_Gray_Dots { get; }
    string Shape_Purple_Dots { get; }
    string Shape_Shadow { get; }
    /// <summary>
    /// The dotted cut comes in top and bottom forms, each with and without a shadow, making four
    /// separate members.
    /// </summary>
    string Shape_DotsCut_Bottom { get; }
    string Shape_DotsCut_Top { get; }
    string Shape_DotsCut_Shadow_Top { get; }
    string Shape_DotsCut_Shadow_Bottom { get; }
    string Shape_DashedHorizontal { get; }
    string Shape_BarCodeTileShadow { get; }
    string Shape_BarCodeOverlayCorners { get; }
    string Shape_BarCodeOverlayCorners_Success { get; }
    string Shape_GreyBubble { get; }
}
