/*
 * A page handler for popup pages: it creates a PopupPageRenderer as the native view and gives that
 * renderer a reference back to the handler when they connect.
 */
using Microsoft.Maui.Controls.Platform;
using Microsoft.Maui.Handlers;

namespace JalbeRa.Controls
{
    public class PopupPageHandler : PageHandler
    {
        public bool _disposed = false;

        public PopupPageHandler()
        {
            // Borrows the MAUI context of the first window's handler, so the handler has a context
            // before it is attached to any page.
            SetMauiContext(MauiApplication.Current.Application.Windows[0].Handler.MauiContext);
        }

        protected override void ConnectHandler(Microsoft.Maui.Platform.ContentViewGroup platformView)
        {
            (platformView as PopupPageRenderer).PopupHandler = this;
            base.ConnectHandler(platformView);
        }

        protected override Microsoft.Maui.Platform.ContentViewGroup CreatePlatformView()
        {
            return new PopupPageRenderer(Context);
        }

        protected override void DisconnectHandler(Microsoft.Maui.Platform.ContentViewGroup platformView)
        {
            base.DisconnectHandler(platformView);
        }
    }
}
