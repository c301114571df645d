/*
 * Builds its content from its XAML markup only, and the constructor adds no logic of its own.
 */
using JalbeRa.Controls;

namespace Food.Components.Account;

public partial class FullscreenCardBarCode_AirMiles : CustomContentView
{
	public FullscreenCardBarCode_AirMiles()
	{
        InitializeComponent();
    }
}
