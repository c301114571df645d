/*
 * Declares one parameterless Inject operation that returns nothing to callers.
 */
namespace Food.Services.Authentication
{
    public interface ISsoInjectionService
    {
        void Inject();
    }
}
