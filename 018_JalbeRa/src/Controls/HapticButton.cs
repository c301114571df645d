namespace JalbeRa.Controls;

/// <summary>
/// A CustomButton that gives a click haptic feedback each time it is clicked; a device without
/// haptics leaves the click as it is.
/// </summary>
public class HapticButton : CustomButton
{
    private static JalbeRa.Services.IExceptionHandlingService _exceptionHandler => DependencyService.Get<JalbeRa.Services.IExceptionHandlingService>();

    public HapticButton()
    {
        Clicked += (_, _) => _exceptionHandler?.Handle(() => HapticFeedback.Default.Perform(HapticFeedbackType.Click));
    }
}
