using System.Collections;
using System.Reflection;
using Food.Resources;

namespace Food.Components;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class DesignSystemNavigationButton
{
    /// <summary>
    ///     Initializes a new instance of the <see cref="DesignSystemNavigationButton" /> class.
    /// </summary>
    public DesignSystemNavigationButton()
    {
        InitializeComponent();
    }

    /// <summary>
    ///     Occurs when the SendButton is clicked.
    /// </summary>
    public event EventHandler? Clicked;

    /// <summary>
    ///     Gets or sets a child automation id for automated UI tests. Not needed to do it manually when the Id is already
    ///     given (it will be appended to parent's Id).
    /// </summary>
    public string? ChildAutomationId
    {
        get => (string?)GetValue(ChildAutomationIdProperty);
        set => SetValue(ChildAutomationIdProperty, value);
    }

    /// <summary>
    ///     Gets or sets extra navigation parameters to be passed to target view/page.
    /// </summary>
    public IEnumerable? Extras
    {
        get => (IEnumerable?)GetValue(ExtrasProperty);
        set => SetValue(ExtrasProperty, value);
    }

    /// <summary>
    ///     Gets or sets the icon on the right side of the button.
    /// </summary>
    public string RightIcon
    {
        get => (string)GetValue(RightIconProperty);
        set => SetValue(RightIconProperty, value);
    }

    /// <summary>
    ///     Gets or sets the target page type to navigate to when tapped. The type must inherit from <see cref="Page" />.
    /// </summary>
    public Type? TargetPageType
    {
        get => (Type?)GetValue(TargetPageTypeProperty);
        set => SetValue(TargetPageTypeProperty, value);
    }

    /// <summary>
    ///     Gets or sets the target view type to navigate to when tapped.  The type must inherit from <see cref="ContentView" />.
    /// </summary>
    public Type? TargetViewType
    {
        get => (Type?)GetValue(TargetViewTypeProperty);
        set => SetValue(TargetViewTypeProperty, value);
    }

    /// <summary>
    ///     Gets or sets the text color.
    /// </summary>
    public Color TextColor
    {
        get => (Color)GetValue(TextColorProperty);
        set => SetValue(TextColorProperty, value);
    }

    /// <summary>
    ///     Gets or sets the text.
    /// </summary>
    public string? Text
    {
        get => (string?)GetValue(TextProperty);
        set => SetValue(TextProperty, value);
    }

    /// <summary>
    ///     Invokes the button's click event.
    /// </summary>
    public void SendButton_Clicked(object sender, EventArgs e)
    {
        // The control itself is passed as sender, not the inner button that raised the event, so
        // subscribers see this component.
        Clicked?.Invoke(this, e);
    }

    /// <summary>
    /// Normalises any value assigned to Extras into a sequence of strings, so the target always
    /// receives text parameters.
    /// </summary>
    protected static IEnumerable<string> Coerce_Extras(BindableObject bindable, object value)
    {
        // A sequence already typed as strings is returned as is, not copied into a new list.
        if (value is IEnumerable<string> paramsList)
        {
            return paramsList;
        }

        var result = new List<string>();
        // A null or non-enumerable value yields an empty list rather than null.
        foreach (var paramValue in value as IEnumerable ?? new object[] { })
        {
            // Strings are kept, other items use ToString, and null items become "", so { 1, null,
            // "a" } becomes { "1", "", "a" }.
            result.Add(paramValue as string ?? paramValue?.ToString() ?? "");
        }

        return result;
    }

    /// <summary>
    /// Accepts only types deriving from Page that have a public parameterless constructor. Anything
    /// else, including null, fails validation, and MAUI rejects the assignment with an
    /// ArgumentException.
    /// </summary>
    protected static bool ValidateTargetPageType(DesignSystemNavigationButton button, Type? value)
    {
        if (value != null)
        {
            var type = value;
            // GetConstructors returns only public instance constructors, so a private or internal
            // parameterless constructor does not satisfy this check.
            if (typeof(Page).IsAssignableFrom(type) &&
                type.GetConstructors().Any(x => !x.GetParameters().Any()))
            {
                return true;
            }
        }

        return false;
    }

    /// <summary>
    /// Same rule as ValidateTargetPageType, but the type must derive from ContentView; null also
    /// fails here.
    /// </summary>
    protected static bool ValidateTargetViewType(DesignSystemNavigationButton button, Type? value)
    {
        if (value != null)
        {
            var type = value;
            if (typeof(ContentView).IsAssignableFrom(type) &&
                type.GetConstructors().Any(x => !x.GetParameters().Any()))
            {
                return true;
            }
        }

        return false;
    }

    #region Bindable Properties

    /// <summary>
    ///     Gets a child automation id for automated UI tests.
    /// </summary>
    public static readonly BindableProperty ChildAutomationIdProperty =
        BindableProperty.Create(nameof(ChildAutomationId), typeof(string), typeof(DesignSystemNavigationButton), null,
            BindingMode.OneWay);

    /// <summary>
    ///     Gets extra navigation parameters to be passed to target view/page.
    /// </summary>
    public static readonly BindableProperty ExtrasProperty =
        BindableProperty<DesignSystemNavigationButton>.Create<IEnumerable>(x => x.Extras, null,
            coerceValue: Coerce_Extras);

    /// <summary>
    ///     Gets an icon on the right side of the button.
    /// </summary>
    public static readonly BindableProperty RightIconProperty =
        BindableProperty<DesignSystemNavigationButton>.Create<string>(x => x.RightIcon,
            StaticResource.Glyph_IconLongArrowRight);

    /// <summary>
    ///     Gets a target page type to navigate to when tapped.
    /// </summary>
    public static readonly BindableProperty TargetPageTypeProperty = BindableProperty<DesignSystemNavigationButton>
        .Create<Type?>(x => x.TargetPageType, null,
            validateValue: ValidateTargetPageType);

    /// <summary>
    ///     Gets a target view type to navigate to when tapped.
    /// </summary>
    public static readonly BindableProperty TargetViewTypeProperty = BindableProperty<DesignSystemNavigationButton>
        .Create<Type?>(x => x.TargetViewType, null, validateValue: ValidateTargetViewType);

    /// <summary>
    ///     Gets a text color.
    /// </summary>
    public static readonly BindableProperty TextColorProperty =
        BindableProperty<DesignSystemNavigationButton>.Create<Color>(x => x.TextColor,
            StaticResource.PrimaryCharcoalColor);

    /// <summary>
    ///     Gets a text.
    /// </summary>
    public static readonly BindableProperty TextProperty =
        BindableProperty<DesignSystemNavigationButton>.Create<string?>((x) => x.Text, null);

    #endregion
}
