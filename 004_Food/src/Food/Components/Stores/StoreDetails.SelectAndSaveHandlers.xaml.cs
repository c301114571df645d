/*
 * Handles two store-detail buttons: selecting the schedule awaits Selected, and saving as
 * favourite runs _savePreferredStore on Store. Each handler dispatches onto the UI dispatcher,
 * runs inside UseLockAsync, sets IsSaving and shows its button's activity indicator while the
 * awaited work runs.
 */
using System;
using FFImageLoading.Maui;
using FFImageLoading;
using Food.Application.ViewModels.Stores;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Dispatching;
using JalbeRa;
using JalbeRa.Controls;
using JalbeRa.Definitions.Extensions;
namespace Food.Components.Stores;

public partial class StoreDetails : CustomContentView
{
    private async void OnScheduleSelectClicked(object sender, EventArgs e)
    {
        await Dispatcher.DispatchAsync(async () => await UseLockAsync(async () =>
        {
            IsSaving = true;
            // The indicator handle is async-disposable, so it is disposed when the using block
            // exits, after the awaited call finishes.
            await using (var indicator = await (sender as CustomButton).UseIndicatorAsync(SelectActivityIndicator))
            {
                await Selected.InvokeAsync();
                IsSaving = false;
            }
        }));
    }

    private async void OnSaveAsFavClicked(object sender, EventArgs e)
    {
        await Dispatcher.DispatchAsync(async () => await UseLockAsync(async () =>
        {
            IsSaving = true;
            await using (var indicator = await (sender as CustomButton).UseIndicatorAsync(SaveAsFavActivityIndicator))
            {
                // Store is read when the click runs, not when the view was built.
                await _savePreferredStore.ExecuteAsync(Store);
                IsSaving = false;
            }
        }));
    }
}
