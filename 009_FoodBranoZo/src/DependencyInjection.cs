/*
 * Registers ContentProvider as this banner's IContentProvider with DependencyService.
 */
namespace Food.BranoZo;

public static class DependencyInjection
{
    public static void Inject()
    {
        DependencyService.Register<Services.IContentProvider, ContentProvider>();
    }
}
