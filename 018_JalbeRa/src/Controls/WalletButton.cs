/*
 * A Button subtype with no added members, marked for compiled XAML.
 */
using Microsoft.Maui.Controls.Xaml;

namespace JalbeRa.Controls;

[XamlCompilation(XamlCompilationOptions.Compile)]
public class WalletButton : Button
{
}
