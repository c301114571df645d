namespace Food.Pages
{
    public interface ILoadingPage
    {
        (string clockLightFile, string clockDarkFile, Color progressColor) GetLoadingBackground();

        ContentView MiddleSection { get; }
    }
}
