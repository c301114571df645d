/*
 * Draws a four-stage progress indicator whose look is driven entirely by the bindable CurrentStep
 * value. When that value changes, the static change callback forwards to the instance, which picks
 * one of four update methods. Each update method rewrites the same set of named elements: the
 * StepsGrid column span, the two ellipse fills, the visibility of the last-step parts, and the
 * step label texts. Errors raised while updating are sent to the reporting service instead of
 * reaching the binding system.
 */
using JalbeRa.Definitions.Enums;
using JalbeRa.Services;
using Microsoft.Maui.Controls.Xaml;

namespace Food.Components.Account;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class DortevikProgramProgressBar
{
    /// <summary>
    /// Resolved through DependencyService on every access rather than cached in a field.
    /// </summary>
    protected static IReportingErrorService _reportingErrorService => DependencyService.Get<IReportingErrorService>();

    public enum EnrollmentSteps { Step1, Step2, Step3, Completed }

    /// <summary>
    /// The default is Step1, and the callback runs only when the stored value actually changes, so
    /// until CurrentStep first changes the control shows whatever state the markup gives it.
    /// </summary>
    public static readonly BindableProperty CurrentStepProperty = BindableProperty.Create(
        nameof(CurrentStep),
        typeof(EnrollmentSteps),
        typeof(DortevikProgramProgressBar),
        EnrollmentSteps.Step1,
        propertyChanged: CurrentStep_OnPropertyChanged);

    public EnrollmentSteps CurrentStep
    {
        get => (EnrollmentSteps)GetValue(CurrentStepProperty);
        set => SetValue(CurrentStepProperty, value);
    }

    public DortevikProgramProgressBar()
    {
        InitializeComponent();
    }

    /// <summary>
    /// Static because BindableProperty callbacks receive the owning object; any other bindable type
    /// is ignored.
    /// </summary>
    protected static void CurrentStep_OnPropertyChanged(BindableObject bindable,
        object oldValue,
        object newValue)
    {
        if (bindable is DortevikProgramProgressBar enrollmentProgressBar)
            enrollmentProgressBar.UpdateDortevikProgramProgressBar();
    }

    private void UpdateDortevikProgramProgressBar()
    {
        try
        {
            // An enum value outside the four named members matches no case and leaves the view
            // unchanged.
            switch (CurrentStep)
            {
                case EnrollmentSteps.Step1:
                    UpdateStep1();
                    break;
                case EnrollmentSteps.Step2:
                    UpdateStep2();
                    break;
                case EnrollmentSteps.Step3:
                    UpdateStep3();
                    break;
                case EnrollmentSteps.Completed:
                    UpdateStepCompleted();
                    break;
            }
        }
        catch (Exception ex)
        {
            // The report call is not awaited, and the exception is not rethrown, so a failed
            // update leaves the elements as they were when it failed.
            _reportingErrorService.ReportAsync(ex, ExceptionType.Error);
        }
    }

    /// <summary>
    /// Every update method sets the same fills, label texts and visibilities, so the result depends
    /// only on the target step and not on the one before it.
    /// </summary>
    private void UpdateStep1()
    {
        // The span grows by two per stage (1, 3, 5, 7), which stretches StepsGrid across more of
        // its parent's columns as the steps advance.
        Grid.SetColumnSpan(StepsGrid, 1);
        LastStepGrid.IsVisible = false;
        Step2Ellipse.Fill = Food.Resources.StaticResource.PrimaryPurpleDarkColor;
        Step3Ellipse.Fill = Food.Resources.StaticResource.PrimaryPurpleDarkColor;
        LastStepEllipse.IsVisible = false;
        Step2SubStepsLabel.Text = Food.Resources.AccountTextResource.AddCard_Dortevik_ProgressBar_Step1SubSteps;
        Step2NumberLabel.Text = Food.Resources.AccountTextResource.AddCard_Dortevik_ProgressBar_Step2Number;
        Step3NumberLabel.Text = Food.Resources.AccountTextResource.AddCard_Dortevik_ProgressBar_Step3Number;
        Step3NumberLabel.TextColor = Colors.White;
    }

    private void UpdateStep2()
    {
        Grid.SetColumnSpan(StepsGrid, 3);
        LastStepGrid.IsVisible = false;
        Step2Ellipse.Fill = Colors.White;
        Step3Ellipse.Fill = Food.Resources.StaticResource.PrimaryPurpleDarkColor;
        LastStepEllipse.IsVisible = false;
        Step2SubStepsLabel.Text = Food.Resources.AccountTextResource.AddCard_Dortevik_ProgressBar_Step2SubSteps;
        Step2NumberLabel.Text = Food.Resources.AccountTextResource.AddCard_Dortevik_ProgressBar_Step2Number;
        Step3NumberLabel.Text = Food.Resources.AccountTextResource.AddCard_Dortevik_ProgressBar_Step3Number;
        Step3NumberLabel.TextColor = Colors.White;
    }

    private void UpdateStep3()
    {
        Grid.SetColumnSpan(StepsGrid, 5);
        LastStepGrid.IsVisible = false;
        Step2Ellipse.Fill = Colors.White;
        Step3Ellipse.Fill = Colors.White;
        LastStepEllipse.IsVisible = false;
        Step2SubStepsLabel.Text = Food.Resources.AccountTextResource.AddCard_Dortevik_ProgressBar_Step3SubSteps;
        Step2NumberLabel.Text = Food.Resources.AccountTextResource.AddCard_Dortevik_ProgressBar_Step2Number;
        Step3NumberLabel.Text = Food.Resources.AccountTextResource.AddCard_Dortevik_ProgressBar_Step3Number;
        Step3NumberLabel.TextColor = Colors.White;
    }

    private void UpdateStepCompleted()
    {
        Grid.SetColumnSpan(StepsGrid, 7);
        // Completed is the only state that shows the last-step grid and ellipse; every other state
        // hides them again.
        LastStepGrid.IsVisible = true;
        Step2Ellipse.Fill = Colors.White;
        Step3Ellipse.Fill = Colors.White;
        LastStepEllipse.IsVisible = true;
        // The sub-step text is cleared because no further sub-steps remain once the steps are
        // complete.
        Step2SubStepsLabel.Text = string.Empty;
        Step2NumberLabel.Text = Food.Resources.StaticResource.Glyph_IconCheck;
        Step3NumberLabel.Text = Food.Resources.StaticResource.Glyph_IconCheck;
        // The check glyph only renders in the icon font, so the font family is switched together
        // with the text.
        Step2NumberLabel.FontFamily = Food.Resources.StaticResource.FontCustomIcons;
        Step3NumberLabel.FontFamily = Food.Resources.StaticResource.FontCustomIcons;
        Step3NumberLabel.TextColor = Food.Resources.StaticResource.PrimaryPurpleDarkColor;
    }
}
