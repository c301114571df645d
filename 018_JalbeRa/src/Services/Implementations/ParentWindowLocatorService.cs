/*
 * Supplies the current Android activity, typed as object, to code that asks for a parent window.
 */
using Microsoft.Maui.ApplicationModel;

namespace JalbeRa.Services.Implementations
{
    public class ParentWindowLocatorService : IParentWindowLocatorService
    {
        public object GetCurrentParentWindow() => Platform.CurrentActivity;
    }
}
