using JalbeRa.Definitions;
using System.Threading.Tasks;
namespace JalbeRa.Controls;
using Button = Microsoft.Maui.Controls.Button;

/// <summary>
/// Extensions for <see cref="Button"/>.
/// </summary>
public static class ButtonExtensions
{
    /// <summary>
    /// Configures a <see cref="Button"/> to function as an indicator, appearing before other buttons.
    /// </summary>
    /// <param name="button">The <see cref="Button"/> to be configured.</param>
    /// <param name="indicator">The <see cref="ActivityIndicator"/> to be integrated as an indicator.</param>
    public static async ValueTask<IndicatorHandle> UseIndicatorAsync(this Button button, ActivityIndicator indicator)
    {
        // Returns the handle made by IndicatorHandle.SetupAsync for this button and indicator.
        // Awaiting it means setup has finished before the caller continues.
        return await IndicatorHandle.SetupAsync(button, indicator);
    }
}
