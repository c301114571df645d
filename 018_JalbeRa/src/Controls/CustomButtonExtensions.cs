/*
 * Wraps a CustomButton and an ActivityIndicator together in a new IndicatorHandle.
 */
using Microsoft.Maui.Controls;

namespace JalbeRa.Controls;

public static class CustomButtonExtensions
{
    public static IndicatorHandle UseIndicator(this CustomButton button, ActivityIndicator indicator)
        => new(button, indicator);
}
