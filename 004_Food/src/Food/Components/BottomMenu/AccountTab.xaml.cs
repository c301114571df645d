/*
 * Supplies the account-specific pieces that the BottomMenuTab base class reads: the Account
 * navigation stack, plus the grid and button declared in this tab's XAML markup.
 */
using System.Diagnostics.CodeAnalysis;
using System.Runtime.CompilerServices;

using Microsoft.Maui.Controls.Xaml;

using JalbeRa.Controls;

using Food.Definitions.Enums;

using Food.Resources;

namespace Food.Components.BottomMenu;

/// <summary>
/// Bottom tab for Account action.
/// </summary>
[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class AccountTab
    : BottomMenuTab
{
    #region Properties

    public override NavigationStackEnum NavigationStack => NavigationStackEnum.Account;

    /// <summary>
    /// Returns an element created by InitializeComponent, so it is null until the constructor has
    /// run.
    /// </summary>
    protected override Grid TabContainer => this.AccountTabContainer;

    protected override CustomButton Button => this.AccountButton;
    #endregion

    #region Constructors
    public AccountTab()
    {
        // Builds the XAML tree that assigns AccountTabContainer and AccountButton.
        this.InitializeComponent();
    }
    #endregion
}
