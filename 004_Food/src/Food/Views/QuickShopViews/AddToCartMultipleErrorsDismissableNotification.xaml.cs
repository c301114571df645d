/*
 * Gives an InfoNotification its content from compiled XAML markup, adding no behavior of its own.
 */
using Food.Components.Notifications;
using Microsoft.Maui.Controls.Xaml;

namespace Food.Views.QuickShopViews
{
    [XamlCompilation(XamlCompilationOptions.Compile)]
    public partial class AddToCartMultipleErrorsDismissableNotification : InfoNotification
    {
        public AddToCartMultipleErrorsDismissableNotification()
        {
            // Loads the paired XAML layout; elements named in the markup are unset until this
            // call.
            InitializeComponent();
        }
    }
}
