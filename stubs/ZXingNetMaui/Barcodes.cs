// Stand-in for ZXing.Net.Maui's barcode types (the package is not served): formats, reader options and what a
// detection reports.
namespace ZXing.Net.Maui;

[Flags]
public enum BarcodeFormat
{
    None = 0,
    Aztec = 1,
    Codabar = 2,
    Code39 = 4,
    Code93 = 8,
    Code128 = 16,
    DataMatrix = 32,
    Ean8 = 64,
    Ean13 = 128,
    Itf = 256,
    MaxiCode = 512,
    Pdf417 = 1024,
    QrCode = 2048,
    Rss14 = 4096,
    RssExpanded = 8192,
    UpcA = 16384,
    UpcE = 32768,
    UpcEanExtension = 65536,
}

public static class BarcodeFormats
{
    public const BarcodeFormat OneDimensional = BarcodeFormat.Codabar | BarcodeFormat.Code39 | BarcodeFormat.Code93
        | BarcodeFormat.Code128 | BarcodeFormat.Ean8 | BarcodeFormat.Ean13 | BarcodeFormat.Itf | BarcodeFormat.Rss14
        | BarcodeFormat.RssExpanded | BarcodeFormat.UpcA | BarcodeFormat.UpcE | BarcodeFormat.UpcEanExtension;

    public const BarcodeFormat TwoDimensional = BarcodeFormat.Aztec | BarcodeFormat.DataMatrix | BarcodeFormat.MaxiCode
        | BarcodeFormat.Pdf417 | BarcodeFormat.QrCode;

    public const BarcodeFormat All = OneDimensional | TwoDimensional;
}

public record BarcodeReaderOptions
{
    public BarcodeFormat Formats { get; init; } = BarcodeFormats.All;
    public bool AutoRotate { get; init; }
    public bool Multiple { get; init; }
    public bool TryHarder { get; init; }
}

/// <summary>
/// In this stub a result carries only the decoded text and its format; ZXing.Net.Maui's result also
/// carries more, such as the raw bytes.
/// </summary>
public record BarcodeResult(string Value, BarcodeFormat Format);

public class BarcodeDetectionEventArgs : EventArgs
{
    public BarcodeDetectionEventArgs(BarcodeResult[] results) => Results = results;

    public BarcodeResult[] Results { get; }
}
