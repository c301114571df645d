/*
 * Gives the loading screen the blueberries image background, an empty second string and the
 * primary red colour. Each MiddleSection read builds a new view.
 */
using Food.Resources;
using Food.Resources.BranoZo.Services.Implementations;
using Color = Microsoft.Maui.Graphics.Color;

namespace Food.BranoZo.Pages.LoadingPage;
internal class LoadingPage : Food.Pages.ILoadingPage
{
    public (string, string, Color) GetLoadingBackground()
    {
        return (new ImageBackgroundService().ImageBackground_Blueberries,
            string.Empty,
            StaticResource.PrimaryRedColor);
    }

    public ContentView MiddleSection => new MiddleSection();
}
