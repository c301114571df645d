// Stand-in for ZXing.Net.Maui's barcode generator (the package is not served): a GraphicsView that encodes its
// Value through ZXing.Net (served) and draws the resulting bars.
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;
using ZXing.Common;

namespace ZXing.Net.Maui.Controls;

/// <summary>
/// In this stub the view is a GraphicsView that encodes the value on each draw and paints one
/// filled rectangle per set cell of the matrix, so it scales to whatever rectangle it is given;
/// ZXing.Net.Maui's generator view is a plain View that a platform handler renders instead.
/// </summary>
public class BarcodeGeneratorView : GraphicsView
{
    public static readonly BindableProperty ValueProperty = BindableProperty.Create(
        nameof(Value), typeof(string), typeof(BarcodeGeneratorView), null, propertyChanged: Redraw);

    public static readonly BindableProperty FormatProperty = BindableProperty.Create(
        nameof(Format), typeof(BarcodeFormat), typeof(BarcodeGeneratorView), BarcodeFormat.QrCode, propertyChanged: Redraw);

    public static readonly BindableProperty ForegroundColorProperty = BindableProperty.Create(
        nameof(ForegroundColor), typeof(Color), typeof(BarcodeGeneratorView), Colors.Black, propertyChanged: Redraw);

    public static readonly BindableProperty BarcodeMarginProperty = BindableProperty.Create(
        nameof(BarcodeMargin), typeof(int), typeof(BarcodeGeneratorView), 1, propertyChanged: Redraw);

    public BarcodeGeneratorView()
    {
        Drawable = new BarsDrawable(this);
    }

    public string? Value
    {
        get => (string?)GetValue(ValueProperty);
        set => SetValue(ValueProperty, value);
    }

    public BarcodeFormat Format
    {
        get => (BarcodeFormat)GetValue(FormatProperty);
        set => SetValue(FormatProperty, value);
    }

    public Color ForegroundColor
    {
        get => (Color)GetValue(ForegroundColorProperty);
        set => SetValue(ForegroundColorProperty, value);
    }

    public int BarcodeMargin
    {
        get => (int)GetValue(BarcodeMarginProperty);
        set => SetValue(BarcodeMarginProperty, value);
    }

    /// <summary>
    /// The encoded barcode at the given size, or null when there is no value or ZXing.Net refuses it for the
    /// format (e.g. letters in an EAN).
    /// </summary>
    public BitMatrix? Encode(int width, int height)
    {
        if (string.IsNullOrEmpty(Value) || width <= 0 || height <= 0)
            return null;

        try
        {
            var hints = new Dictionary<EncodeHintType, object> { [EncodeHintType.MARGIN] = BarcodeMargin };
            return new MultiFormatWriter().encode(Value, ToZXing(Format), width, height, hints);
        }
        catch (Exception e) when (e is ArgumentException or WriterException)
        {
            return null;
        }
    }

    static ZXing.BarcodeFormat ToZXing(BarcodeFormat format) => format switch
    {
        BarcodeFormat.Aztec => ZXing.BarcodeFormat.AZTEC,
        BarcodeFormat.Codabar => ZXing.BarcodeFormat.CODABAR,
        BarcodeFormat.Code39 => ZXing.BarcodeFormat.CODE_39,
        BarcodeFormat.Code93 => ZXing.BarcodeFormat.CODE_93,
        BarcodeFormat.Code128 => ZXing.BarcodeFormat.CODE_128,
        BarcodeFormat.DataMatrix => ZXing.BarcodeFormat.DATA_MATRIX,
        BarcodeFormat.Ean8 => ZXing.BarcodeFormat.EAN_8,
        BarcodeFormat.Ean13 => ZXing.BarcodeFormat.EAN_13,
        BarcodeFormat.Itf => ZXing.BarcodeFormat.ITF,
        BarcodeFormat.Pdf417 => ZXing.BarcodeFormat.PDF_417,
        BarcodeFormat.UpcA => ZXing.BarcodeFormat.UPC_A,
        BarcodeFormat.UpcE => ZXing.BarcodeFormat.UPC_E,
        _ => ZXing.BarcodeFormat.QR_CODE,
    };

    static void Redraw(BindableObject bindable, object oldValue, object newValue) =>
        ((BarcodeGeneratorView)bindable).Invalidate();

    sealed class BarsDrawable(BarcodeGeneratorView view) : IDrawable
    {
        public void Draw(ICanvas canvas, RectF dirtyRect)
        {
            var matrix = view.Encode((int)dirtyRect.Width, (int)dirtyRect.Height);
            if (matrix is null)
                return;

            var cellWidth = dirtyRect.Width / matrix.Width;
            var cellHeight = dirtyRect.Height / matrix.Height;
            canvas.FillColor = view.ForegroundColor;
            for (var y = 0; y < matrix.Height; y++)
                for (var x = 0; x < matrix.Width; x++)
                    if (matrix[x, y])
                        canvas.FillRectangle(dirtyRect.X + x * cellWidth, dirtyRect.Y + y * cellHeight, cellWidth, cellHeight);
        }
    }
}
