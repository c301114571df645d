/*
 * XAML markup extension that turns a resource path into an ImageSource, loading it from the
 * assembly that ImageHelper.ParseSource picks for that path.
 */
using Food.Resources.Helpers;

namespace Food.Extensions;

[ContentProperty(nameof(Source))]
public class ImageResourceExtension : IMarkupExtension
{
    public string Source { get; set; } = null!;

    public object? ProvideValue(IServiceProvider serviceProvider)
    {
        if (Source == null)
            return null;

        // Only the assembly from the parsed tuple is used; the unchanged Source string is still
        // passed as the resource id.
        var (_, assembly) = ImageHelper.ParseSource(Source);

        return ImageSource.FromResource(Source, assembly);
    }
}
