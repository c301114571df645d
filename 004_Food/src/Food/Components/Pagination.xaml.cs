/*
 * A pager control that shows page-number buttons and previous/next buttons, and reports clicks
 * through events instead of changing pages itself. The host sets CurrentPage, VisiblePageNumbers
 * and the two enable flags. Each click handler raises its event first and then calls
 * UpdatePaginationStyles, so a host that updates CurrentPage inside its handler sees the new page
 * highlighted. No property-changed callbacks are registered, so changes made at other times reach
 * the buttons only when UpdatePaginationStyles is called again.
 */
using JalbeRa.Controls;
using Food.Resources;
using System.Collections.ObjectModel;
using Microsoft.Maui.Graphics;
using JalbeRa.Helpers;
using JalbeRa.Converters;

namespace Food.Components;

public partial class Pagination : ContentView
{
    /// <summary>
    /// The int argument is the clicked button's CommandParameter.
    /// </summary>
    public event EventHandler<int>? ChangePageClicked;
    public event EventHandler? PreviousButtonClicked;
    public event EventHandler? NextButtonClicked;

    /// <summary>
    /// The default collection is one object created with the property, so every control that never
    /// sets VisiblePageNumbers reads that same instance.
    /// </summary>
    public readonly static BindableProperty VisiblePageNumbersProperty = BindableProperty.Create(
    propertyName: nameof(VisiblePageNumbers),
    returnType: typeof(ObservableCollection<int>),
    declaringType: typeof(Pagination),
    defaultValue: new ObservableCollection<int>());

    /// <summary>
    /// Compared with each page button's BindingContext to choose the highlighted button.
    /// </summary>
    public readonly static BindableProperty CurrentPageProperty = BindableProperty.Create(
    propertyName: nameof(CurrentPage),
    returnType: typeof(int),
    declaringType: typeof(Pagination),
    defaultValue: 1);

    /// <summary>
    /// These flags reach the buttons only through UpdatePaginationStyles.
    /// </summary>
    public readonly static BindableProperty NextButtonIsEnabledProperty = BindableProperty.Create(
    propertyName: nameof(NextButtonIsEnabled),
    returnType: typeof(bool),
    declaringType: typeof(Pagination),
    defaultValue: true);

    public readonly static BindableProperty PreviousButtonIsEnabledProperty = BindableProperty.Create(
    propertyName: nameof(PreviousButtonIsEnabled),
    returnType: typeof(bool),
    declaringType: typeof(Pagination),
    defaultValue: true);
    public ObservableCollection<int> VisiblePageNumbers
    {
        get => (ObservableCollection<int>)GetValue(VisiblePageNumbersProperty);
        set => SetValue(VisiblePageNumbersProperty, value);
    }
    public int CurrentPage
    {
        get => (int)GetValue(CurrentPageProperty);
        set => SetValue(CurrentPageProperty, value);
    }
    public bool NextButtonIsEnabled
    {
        get => (bool)GetValue(NextButtonIsEnabledProperty);
        set => SetValue(NextButtonIsEnabledProperty, value);
    }
    public bool PreviousButtonIsEnabled
    {
        get => (bool)GetValue(PreviousButtonIsEnabledProperty);
        set => SetValue(PreviousButtonIsEnabledProperty, value);
    }


    /// <summary>
    /// The page-button styles are per-instance fields, while NextPreviousButtonStyle is static and
    /// shared by all controls.
    /// </summary>
    public Style ActivePageButtonStyle = (Style)new StyleBuilder<CustomButton>()
    {
        [CustomButton.TextNormalColorProperty] = StaticResource.ButtonContainedLightForegroundColor,
        [CustomButton.TextPressedColorProperty] = StaticResource.ButtonContainedLightForegroundPressedColor,
        [CustomButton.BackgroundNormalColorProperty] = StaticResource.PrimaryCharcoalColor,
        [CustomButton.BackgroundPressedColorProperty] = StaticResource.PrimaryCharcoalColor
    };

    public Style InactivePageButtonStyle = (Style)new StyleBuilder<CustomButton>()
    {
        [CustomButton.TextNormalColorProperty] = StaticResource.ButtonOutlinedLightForegroundColor,
        [CustomButton.TextPressedColorProperty] = StaticResource.ButtonOutlinedLightForegroundPressedColor,
        [CustomButton.BackgroundNormalColorProperty] = Colors.Transparent,
        [CustomButton.BackgroundPressedColorProperty] = StaticResource.DisabledLightColor
    };

    public static Style NextPreviousButtonStyle = (Style)new StyleBuilder<CustomButton>()
    {
        [CustomButton.TextNormalColorProperty] = StaticResource.ButtonOutlinedLightForegroundColor,
        [CustomButton.TextDisabledColorProperty] = StaticResource.DisabledDarkColor,
        [CustomButton.TextPressedColorProperty] = StaticResource.ButtonOutlinedLightForegroundColor,
        [CustomButton.BackgroundNormalColorProperty] = StaticResource.WhiteColor,
        [CustomButton.BackgroundDisabledColorProperty] = StaticResource.DisabledLightColor,
        [CustomButton.BackgroundPressedColorProperty] = StaticResource.ButtonOutlinedLightBackgroundPressedColor
    };
    public Pagination()
    {
        InitializeComponent();
        // The grid's XAML bindings resolve against this control's properties. This must follow
        // InitializeComponent, because the grid field is assigned there.
        PaginationContentGrid.BindingContext = this;
        // Applies the initial highlight and enable state from the property defaults, which are
        // page 1 and both buttons enabled.
        UpdatePaginationStyles();
    }
    private void ChangePage_Clicked(object sender, EventArgs e)
    {
        // If a click comes from a button whose CommandParameter is not an int, nothing is raised
        // and no restyle happens.
        if (sender is CustomButton button && button.CommandParameter is int pageNumber)
        {
            ChangePageClicked?.Invoke(this, pageNumber);
                UpdatePaginationStyles();
            }
    }
    private void PreviousButton_Clicked(object sender, EventArgs e)
    {
        PreviousButtonClicked?.Invoke(this, e);
        UpdatePaginationStyles();
    }
    private void NextButton_Clicked(object sender, EventArgs e)
    {
        NextButtonClicked?.Invoke(this, e);
        UpdatePaginationStyles();
    }


    public void UpdatePaginationStyles()
    {

        foreach (var child in PaginationContainer.Children)
        {

            // Page buttons are recognised by an int BindingContext, and all other children are
            // skipped. For example, with CurrentPage 3 and buttons for 1 to 5, only the button for
            // 3 gets the active style.
            if (child is CustomButton button && button.BindingContext is int pageNumber)
            {
                button.Style = pageNumber == CurrentPage ? ActivePageButtonStyle : InactivePageButtonStyle;
            }
        }
        // Copies the flags every time, so the host should update them before or during the event
        // handlers.
        NextButton.IsEnabled = NextButtonIsEnabled;
        PreviousButton.IsEnabled = PreviousButtonIsEnabled;
    }
}
