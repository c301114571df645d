/*
 * Animates a progress bar from empty to full over ten seconds, resets it and repeats until the
 * page's cancellation token is signalled.
 */
using System;
using Microsoft.Maui;
using Microsoft.Maui.Controls;

namespace Food.Pages.DebugPages.DesignSystemPages;

public partial class ProgressBarsPage
{
    public ProgressBarsPage()
    {
        InitializeComponent();
        BindingContext = this;
        // Not awaited, so the constructor returns while the loop keeps running.
        ProgressBarLoop();
    }

    async void ProgressBarLoop()
    {
        while (!_cancellationToken.IsCancellationRequested)
        {
            await progressBar.ProgressTo(1, 10000, Easing.Linear);
            progressBar.Progress = 0;
        }
    }
}
