/*
 * Registers ContentProvider with DependencyService as the IContentProvider implementation.
 */
using Food.Services;

namespace Food.Valrolia;

public static class DependencyInjection
{
    public static void Inject() => DependencyService.Register<IContentProvider, ContentProvider>();
}
