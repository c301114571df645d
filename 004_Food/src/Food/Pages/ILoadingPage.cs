namespace Food.Pages
{
    public interface ILoadingPage
    {
        /// <summary>
        /// The loading page's background picture, its blurred copy (empty when the brand has none) and the colour
        /// behind them.
        /// </summary>
        (string imageSource, string blurryImageSource, Color backgroundColor) GetLoadingBackground();

        ContentView MiddleSection { get; }
    }
}
