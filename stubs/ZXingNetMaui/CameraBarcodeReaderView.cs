// Stand-in for ZXing.Net.Maui's camera reader (the package is not served and there is no camera here): a plain
// view that reports, through BarcodesDetected, the barcodes it is handed, filtered by its Options as a reader would.
using Microsoft.Maui.Controls;

namespace ZXing.Net.Maui.Controls;

public class CameraBarcodeReaderView : View
{
    public static readonly BindableProperty OptionsProperty = BindableProperty.Create(
        nameof(Options), typeof(BarcodeReaderOptions), typeof(CameraBarcodeReaderView), new BarcodeReaderOptions());

    public static readonly BindableProperty IsDetectingProperty = BindableProperty.Create(
        nameof(IsDetecting), typeof(bool), typeof(CameraBarcodeReaderView), true);

    public event EventHandler<BarcodeDetectionEventArgs>? BarcodesDetected;

    public BarcodeReaderOptions Options
    {
        get => (BarcodeReaderOptions)GetValue(OptionsProperty);
        set => SetValue(OptionsProperty, value);
    }

    public bool IsDetecting
    {
        get => (bool)GetValue(IsDetectingProperty);
        set => SetValue(IsDetectingProperty, value);
    }

    /// <summary>
    /// What the camera would see: the barcodes the options accept are reported (only the first one unless
    /// Options.Multiple). Returns false when nothing was reported.
    /// </summary>
    public bool Detect(params BarcodeResult[] barcodes)
    {
        if (!IsDetecting)
            return false;

        var accepted = barcodes.Where(x => (Options.Formats & x.Format) != 0).ToArray();
        if (accepted.Length == 0)
            return false;

        if (!Options.Multiple)
            accepted = accepted.Take(1).ToArray();

        BarcodesDetected?.Invoke(this, new BarcodeDetectionEventArgs(accepted));
        return true;
    }
}
