using Food.Application.Services;
using Food.Application.ViewModels.Aisles;
using Food.Application.ViewModels.Lockers;
using Food.Components.Events;
using Food.Views.LockerViews;
using Food.Views.ProductViews.Items;
using JalbeRa;
using JalbeRa.Controls;
using JalbeRa.Definitions.Results;
using JalbeRa.Dependencies;
using JalbeRa.Extensions;
using System.Runtime.CompilerServices;

namespace Food.Views.ProductViews;


public partial class SearchView : CustomContentView, IHandleStatusBars
{
    /// <summary>
    /// Wired to each AisleButton in AisleTemplate; the sender is that button, whose
    /// Metadata.IterationObject holds the tapped AisleViewModel.
    /// </summary>
    private void AisleButton_Clicked(object? sender, EventArgs e)
    {
      
    }
}
