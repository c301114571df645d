/*
 * Subclass of the ZXing barcode generator view that adds no behavior.
 */
using ZXing.Net.Maui.Controls;

namespace JalbeRa.Controls;

public class SafeZXingBarcodeView : BarcodeGeneratorView
{
    public SafeZXingBarcodeView()
    {
    }
}
