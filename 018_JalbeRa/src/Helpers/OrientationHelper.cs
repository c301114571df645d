/*
 * Translates the app's gradient orientation enum into Android's GradientDrawable.Orientation, so
 * Android gradient drawables can follow a direction chosen in shared code, with one case per
 * direction.
 */
using Android.Graphics.Drawables;
using JalbeRa.Enums;

namespace JalbeRa.Helpers;

public static class OrientationHelper
{
    public static GradientDrawable.Orientation GetAndroidOrientation(GradientOrientationEnum gradientOrientationEnum)
    {
        // Each case names the same start and end corners as its Android counterpart, e.g.
        // BottomLeftToTopRight becomes BlTr.
        switch (gradientOrientationEnum)
        {
            case GradientOrientationEnum.BottomLeftToTopRight:
                return GradientDrawable.Orientation.BlTr;

            case GradientOrientationEnum.BottomRightToTopLeft:
                return GradientDrawable.Orientation.BrTl;

            case GradientOrientationEnum.BottomToTop:
                return GradientDrawable.Orientation.BottomTop;

            case GradientOrientationEnum.LeftToRight:
                return GradientDrawable.Orientation.LeftRight;

            case GradientOrientationEnum.RightToLeft:
                return GradientDrawable.Orientation.RightLeft;

            case GradientOrientationEnum.TopLeftToBottomRight:
                return GradientDrawable.Orientation.TlBr;

            case GradientOrientationEnum.TopRightToBottomLeft:
                return GradientDrawable.Orientation.TrBl;

            case GradientOrientationEnum.TopToBottom:
                return GradientDrawable.Orientation.TopBottom;

            // Values not listed here fall back to left-to-right rather than throwing.
            default:
                return GradientDrawable.Orientation.LeftRight;
        }
    }
}
