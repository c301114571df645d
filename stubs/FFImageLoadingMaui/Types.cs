// Stand-in for FFImageLoading's supporting types (the package is not served): load priority, what a successful
// load reports, and the transformations a CachedImage keeps.
namespace FFImageLoading.Work
{
    public enum LoadingPriority
    {
        Lowest = -10,
        Low = -5,
        Normal = 0,
        High = 5,
        Highest = 10,
    }

    public interface ITransformation
    {
        string Key { get; }
    }

    public class ImageInformation(string path, int originalWidth, int originalHeight)
    {
        public string Path { get; } = path;
        public int OriginalWidth { get; } = originalWidth;
        public int OriginalHeight { get; } = originalHeight;

        /// <summary>
        /// The pixel size written in a PNG, GIF or JPEG header; (0, 0) for other data.
        /// </summary>
        public static (int Width, int Height) ReadSize(byte[] data)
        {
            if (data.Length >= 24 && data[0] == 0x89 && data[1] == (byte)'P' && data[2] == (byte)'N' && data[3] == (byte)'G')
                return (BigEndian(data, 16, 4), BigEndian(data, 20, 4));

            if (data.Length >= 10 && data[0] == (byte)'G' && data[1] == (byte)'I' && data[2] == (byte)'F')
                return (data[6] | data[7] << 8, data[8] | data[9] << 8);

            if (data.Length >= 4 && data[0] == 0xFF && data[1] == 0xD8)
            {
                // Walk the JPEG segments up to a start-of-frame marker (C0-CF, except C4, C8 and CC).
                var i = 2;
                while (i + 9 < data.Length && data[i] == 0xFF)
                {
                    var marker = data[i + 1];
                    if (marker is >= 0xC0 and <= 0xCF and not 0xC4 and not 0xC8 and not 0xCC)
                        return (BigEndian(data, i + 7, 2), BigEndian(data, i + 5, 2));
                    i += 2 + BigEndian(data, i + 2, 2);
                }
            }

            return (0, 0);
        }

        static int BigEndian(byte[] data, int offset, int count)
        {
            var value = 0;
            for (var i = 0; i < count; i++)
                value = value << 8 | data[offset + i];
            return value;
        }
    }
}

namespace FFImageLoading.Args
{
    public class SuccessEventArgs(FFImageLoading.Work.ImageInformation imageInformation) : EventArgs
    {
        public FFImageLoading.Work.ImageInformation ImageInformation { get; } = imageInformation;
    }
}

namespace FFImageLoading.Transformations
{
    /// <summary>
    /// Crops the picture to the given width:height ratio and rounds its corners by Radius.
    /// </summary>
    public class RoundedTransformation : FFImageLoading.Work.ITransformation
    {
        public double Radius { get; set; }
        public double CropWidthRatio { get; set; } = 1;
        public double CropHeightRatio { get; set; } = 1;

        public string Key => $"RoundedTransformation,radius={Radius},cropWidthRatio={CropWidthRatio},cropHeightRatio={CropHeightRatio}";
    }
}
