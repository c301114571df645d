/*
 * Sets up the app's services by calling each module's Inject method in turn, from the shared
 * layers through this banner's own content and resource registrations.
 */
namespace Food.BranoZo;

public static class ApplicationRegistry
{
    public static void RegisterDependencies()
    {
        JalbeRa.DependencyInjection.Inject();
        Food.Services.DependencyInjection.Inject();
        Food.Services.BranoZo.DependencyInjection.Inject();
        Food.DependencyInjection.Inject();
        Food.Application.DependencyInjection.Inject();
        Food.CanadaPost.DependencyInjection.Inject();
        Food.Dal.FileStorage.DependencyInjection.Inject();
        Food.Gateway.APIClient.DependencyInjection.Inject();
        // The unqualified call binds to Food.BranoZo.DependencyInjection, which registers this
        // banner's ContentProvider.
        DependencyInjection.Inject();
        Food.Resources.DependencyInjection.Inject();
        // The banner-specific resource module is registered after the shared Food.Resources one.
        Food.Resources.BranoZo.DependencyInjection.Inject();
    }
}
