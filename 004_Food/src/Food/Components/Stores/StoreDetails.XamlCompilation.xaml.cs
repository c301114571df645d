using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Controls;

namespace Food.Components.Stores;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class StoreDetails : CustomContentView
{
}
