// Stand-in for Microsoft.AppCenter.Crashes' error attachment (no registry serves the package here): a text file
// sent along with an error.
namespace Microsoft.AppCenter.Crashes;

public class ErrorAttachmentLog
{
    public string FileName { get; private init; } = string.Empty;

    public string Text { get; private init; } = string.Empty;

    public static ErrorAttachmentLog AttachmentWithText(string text, string fileName) => new() { Text = text, FileName = fileName };
}
