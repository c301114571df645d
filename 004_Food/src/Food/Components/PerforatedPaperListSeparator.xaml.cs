/*
 * An image used as the separator that the list helper inserts between views; InitializeComponent
 * loads its look from markup.
 */
namespace Food.Components;

using Food.Resources;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Shapes;
using Microsoft.Maui.Controls.Xaml;
using Microsoft.Maui.Controls.PlatformConfiguration;

public partial class PerforatedPaperListSeparator : Image
{
    public PerforatedPaperListSeparator()
	{
		InitializeComponent();
	}
}
