using System.Reflection;
using System.Resources;

namespace Food.Resources.Helpers;
public static class ImageHelper
{
    public static (string, Assembly) ParseSource(string source)
    {
        // Only parts[0] and parts[1] are used. A string with no "?" yields one part and reaches
        // the ArgumentException.
        var parts = source.Split("?");
        if (parts.Length > 1)
        {
            var resourcePathPart = parts[0].Replace("resource://", "");
            var assemblyPart = parts[1].Replace("assembly=", "");
            return (resourcePathPart, Assembly.Load(assemblyPart));
        }
        else
        {
            throw new ArgumentException($"Source format is invalid, expected path and assembly seperated with \'?\'. source: {source}", nameof(source));
        }
    }

    public static string? RemoveSourcePrefix(string? source)
    {
        return source?.Replace("resource://", string.Empty);
    }

    public static Stream GetEmbeddedImageStream(string resourcePath)
    {
        var (path, assembly) = ParseSource(resourcePath);
        return assembly.GetManifestResourceStream(RemoveSourcePrefix(path)!) ?? throw new MissingManifestResourceException();
    }
}
