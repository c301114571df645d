/*
 * Gives the loading screen its middle section and a background chosen at random from two sets,
 * each holding a sharp image, a blurred image and a colour.
 */
using Food.Pages;
using Food.Resources.Valrolia.Services.Implementations;

namespace Food.Valrolia.Pages.LoadingPage;

public class LoadingPage : ILoadingPage
{
    public ContentView MiddleSection => new MiddleSection();

    public (string, string, Color) GetLoadingBackground()
    {
        var imageBackgroundService = new ImageBackgroundService();

        // Seeded from the clock ticks cast to int; an odd Next() picks raspberries, an even one
        // picks plums.
        return (new Random((int)DateTime.Now.Ticks).Next() % 2 != 0) ?
            (imageBackgroundService.ImageBackground_Raspberries, imageBackgroundService.ImageBackground_Raspberries_Blurry, Color.FromArgb("#751427")) :
            (imageBackgroundService.ImageBackground_Plums, imageBackgroundService.ImageBackground_Plums_Blurry, Color.FromArgb("#211922"));
    }
}
