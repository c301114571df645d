/*
 * Wraps a CustomEntry between a label and an error line, re-exposing the entry's settings as
 * bindable properties of its own that are forwarded by binding with source: this. Typing flows
 * back through the two-way Text binding, and the entry's TextChanged and Unfocused events are
 * re-raised with the field as sender. Every property made by Create also raises a change notice
 * for DisplayedMessage, which drives the error line's text and visibility.
 * UnfocusWithoutValidation briefly sets a flag that mutes the re-raised Unfocused.
 */
using Food.Resources;
using JalbeRa.Controls;

namespace Food.Components;

/// <summary>
/// A form field: its label, the entry (with its mask) and, under it, the validation message the view model gives
/// (FeedbackMessage while HasErrors, or an AdditionalErrorMessage set by the view).
/// </summary>
public class ValidatedEntry : CustomContentView
{
    /// <summary>
    /// Text is two-way both here and on the inner entry's binding, so what the user types reaches a
    /// view model bound to Text.
    /// </summary>
    public static readonly BindableProperty TextProperty = Create<string>(nameof(Text), null, BindingMode.TwoWay);
    public static readonly BindableProperty PlaceholderProperty = Create<string>(nameof(Placeholder), null);
    public static readonly BindableProperty LabelProperty = Create<string>(nameof(Label), null);
    public static readonly BindableProperty KeyboardProperty = Create(nameof(Keyboard), Microsoft.Maui.Keyboard.Default);
    public static readonly BindableProperty ReturnTypeProperty = Create(nameof(ReturnType), Microsoft.Maui.ReturnType.Default);
    public static readonly BindableProperty MaskProperty = Create<string>(nameof(Mask), null);
    public static readonly BindableProperty MaskTypeProperty = Create(nameof(MaskType), CustomEntry.MaskTypeEnum.Default);
    /// <summary>
    /// int.MaxValue as the default leaves the length effectively unlimited until a caller sets
    /// MaxLength.
    /// </summary>
    public static readonly BindableProperty MaxLengthProperty = Create(nameof(MaxLength), int.MaxValue);
    public static readonly BindableProperty IsSpellcheckEnabledProperty = Create(nameof(IsSpellcheckEnabled), true);
    public static readonly BindableProperty EntryStyleProperty = Create<Style>(nameof(EntryStyle), null);
    public static readonly BindableProperty EntryBackgroundColorProperty = Create<Color>(nameof(EntryBackgroundColor), null);
    public static readonly BindableProperty FeedbackMessageProperty = Create<string>(nameof(FeedbackMessage), null);
    /// <summary>
    /// HasErrors only matters when AdditionalErrorMessage is empty: it decides whether
    /// FeedbackMessage is shown.
    /// </summary>
    public static readonly BindableProperty HasErrorsProperty = Create(nameof(HasErrors), false);
    public static readonly BindableProperty AdditionalErrorMessageProperty = Create<string>(nameof(AdditionalErrorMessage), null);

    public event EventHandler<TextChangedEventArgs>? TextChanged;

    /// <summary>
    /// The inner entry's losing focus (the field itself never has the focus).
    /// </summary>
    public new event EventHandler<FocusEventArgs>? Unfocused;

    public ValidatedEntry()
    {
        Entry = new CustomEntry();
        // The inner entry binds to this control, not to the BindingContext, so it keeps reading
        // the field's properties whatever context the page gives the field.
        Entry.SetBinding(Microsoft.Maui.Controls.Entry.TextProperty, new Binding(nameof(Text), BindingMode.TwoWay, source: this));
        Entry.SetBinding(Microsoft.Maui.Controls.Entry.PlaceholderProperty, new Binding(nameof(Placeholder), source: this));
        Entry.SetBinding(InputView.KeyboardProperty, new Binding(nameof(Keyboard), source: this));
        Entry.SetBinding(Microsoft.Maui.Controls.Entry.ReturnTypeProperty, new Binding(nameof(ReturnType), source: this));
        Entry.SetBinding(CustomEntry.MaskProperty, new Binding(nameof(Mask), source: this));
        Entry.SetBinding(CustomEntry.MaskTypeProperty, new Binding(nameof(MaskType), source: this));
        Entry.SetBinding(InputView.MaxLengthProperty, new Binding(nameof(MaxLength), source: this));
        Entry.SetBinding(InputView.IsSpellCheckEnabledProperty, new Binding(nameof(IsSpellcheckEnabled), source: this));
        // The entry's Style comes from EntryStyle; the field's own Style is left to its caller.
        Entry.SetBinding(StyleProperty, new Binding(nameof(EntryStyle), source: this));
        Entry.SetBinding(CustomEntry.BackgroundColorProperty, new Binding(nameof(EntryBackgroundColor), source: this));
        // Handlers are attached once here; the entry is created in the constructor and never
        // replaced, since Entry has only a getter.
        Entry.TextChanged += (_, e) => TextChanged?.Invoke(this, e);
        Entry.Unfocused += (_, e) =>
        {
            // Only an unfocus that happens while UnfocusWithoutValidation is running is swallowed;
            // every other one reaches subscribers.
            if (!_unfocusingWithoutValidation)
                Unfocused?.Invoke(this, e);
        };

        var label = new Label { Style = StaticStyle.FieldLabelNormal };
        label.SetBinding(Microsoft.Maui.Controls.Label.TextProperty, new Binding(nameof(Label), source: this));
        label.SetBinding(IsVisibleProperty, new Binding(nameof(Label), source: this, converter: JalbeRa.Converters.StaticConverters.Truthy));

        // The error line's text follows DisplayedMessage, and its visibility follows the same
        // value through the Truthy converter.
        var feedback = new Label { Style = StaticStyle.LabelAsValidationMessageError };
        feedback.SetBinding(Microsoft.Maui.Controls.Label.TextProperty, new Binding(nameof(DisplayedMessage), source: this));
        feedback.SetBinding(IsVisibleProperty, new Binding(nameof(DisplayedMessage), source: this, converter: JalbeRa.Converters.StaticConverters.Truthy));

        Content = new VerticalStackLayout { Spacing = 4, Children = { label, Entry, feedback } };
    }

    public CustomEntry Entry { get; }

    /// <summary>
    /// True only for the duration of UnfocusWithoutValidation's call to Entry.Unfocus().
    /// </summary>
    private bool _unfocusingWithoutValidation;

    /// <summary>
    /// Takes the focus from the field without raising Unfocused, so the checks its owner runs on leaving the field
    /// do not run (a value filled in by code, e.g. a chosen address).
    /// </summary>
    public void UnfocusWithoutValidation()
    {
        _unfocusingWithoutValidation = true;
        try
        {
            // The flag mutes only an Unfocused raised while this call runs; finally clears it even
            // if Unfocus throws, so later unfocuses are not muted for good.
            Entry.Unfocus();
        }
        finally
        {
            _unfocusingWithoutValidation = false;
        }
    }

    public string Text { get => (string)GetValue(TextProperty); set => SetValue(TextProperty, value); }
    public string Placeholder { get => (string)GetValue(PlaceholderProperty); set => SetValue(PlaceholderProperty, value); }
    public string Label { get => (string)GetValue(LabelProperty); set => SetValue(LabelProperty, value); }
    public Keyboard Keyboard { get => (Keyboard)GetValue(KeyboardProperty); set => SetValue(KeyboardProperty, value); }
    public ReturnType ReturnType { get => (ReturnType)GetValue(ReturnTypeProperty); set => SetValue(ReturnTypeProperty, value); }
    public string Mask { get => (string)GetValue(MaskProperty); set => SetValue(MaskProperty, value); }
    public CustomEntry.MaskTypeEnum MaskType { get => (CustomEntry.MaskTypeEnum)GetValue(MaskTypeProperty); set => SetValue(MaskTypeProperty, value); }
    public int MaxLength { get => (int)GetValue(MaxLengthProperty); set => SetValue(MaxLengthProperty, value); }
    public bool IsSpellcheckEnabled { get => (bool)GetValue(IsSpellcheckEnabledProperty); set => SetValue(IsSpellcheckEnabledProperty, value); }
    public Style EntryStyle { get => (Style)GetValue(EntryStyleProperty); set => SetValue(EntryStyleProperty, value); }
    public Color EntryBackgroundColor { get => (Color)GetValue(EntryBackgroundColorProperty); set => SetValue(EntryBackgroundColorProperty, value); }
    public string FeedbackMessage { get => (string)GetValue(FeedbackMessageProperty); set => SetValue(FeedbackMessageProperty, value); }
    /// <summary>
    /// Each of these setters goes through SetValue, so the Create callback below refreshes
    /// DisplayedMessage.
    /// </summary>
    public bool HasErrors { get => (bool)GetValue(HasErrorsProperty); set => SetValue(HasErrorsProperty, value); }
    public string AdditionalErrorMessage { get => (string)GetValue(AdditionalErrorMessageProperty); set => SetValue(AdditionalErrorMessageProperty, value); }

    /// <summary>
    /// The message shown under the entry: the view's own message first, else the validation's while in error.
    /// </summary>
    public string DisplayedMessage =>
        !string.IsNullOrEmpty(AdditionalErrorMessage) ? AdditionalErrorMessage : HasErrors ? FeedbackMessage : null;

    /// <summary>
    /// Every one of the fourteen properties above is made here, so a change to any of them, not
    /// just the three DisplayedMessage reads, raises its change notice. For example, with
    /// AdditionalErrorMessage empty, HasErrors true and FeedbackMessage "Required", the field shows
    /// "Required"; turning HasErrors false makes DisplayedMessage null.
    /// </summary>
    private static BindableProperty Create<T>(string name, T defaultValue, BindingMode mode = BindingMode.OneWay) =>
        BindableProperty.Create(name, typeof(T), typeof(ValidatedEntry), defaultValue, mode,
            propertyChanged: (bindable, _, _) => ((ValidatedEntry)bindable).OnPropertyChanged(nameof(DisplayedMessage)));
}
