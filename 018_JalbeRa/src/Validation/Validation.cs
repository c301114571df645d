/*
 * Holds the rules for one value, which is read through a getter, and collects the feedback those
 * rules produce. ValidateAsync enables the validation, runs every rule and by default turns on
 * Autovalidate, so that later NotifyValueChanged calls re-run the rules. The rule and feedback
 * lists are Lists behind read-only interfaces, each locked on itself. The Has* checks stay false
 * until the first validation sets IsEnabled.
 */
using JalbeRa.Definitions.Enums;
using JalbeRa.Resources.TranslateService;
using JalbeRa.Validation.Feedback;
using JalbeRa.Validation.Rules;

namespace JalbeRa.Validation;

public class Validation<T> : IValidated<T>
{
    protected static ITranslateService _translateService => DependencyService.Get<ITranslateService>()!;

    private readonly Func<T> _valueGetter;
    /// <summary>
    /// The getter runs on each read, so the value reflects the current state of its source.
    /// </summary>
    private T _value => _valueGetter();

    public IEnumerable<IValidationRule<T>> ValidationRules { get; } = new List<IValidationRule<T>>();
    public IEnumerable<IValidationFeedback<T>> ValidationFeedback { get; } = new List<IValidationFeedback<T>>();

    public Validation(Func<T> getter, params IValidationRule<T>[] rules)
    {
        _valueGetter = getter;
        AddRules(rules);
    }

    public bool IsEnabled { get; set; }
    public bool Autovalidate { get; set; }

    /// <summary>
    /// Each filter runs under the feedback list's lock and returns a copy, so callers can enumerate
    /// it while rules add or remove entries.
    /// </summary>
    public IEnumerable<IValidationFeedback<T>> Errors => GetWithLock(ValidationFeedback, f => f.Where(x => x.Kind == ValidationFeedbackKind.Error).ToList());
    public IEnumerable<IValidationFeedback<T>> Warnings => GetWithLock(ValidationFeedback, f => f.Where(x => x.Kind == ValidationFeedbackKind.Warning).ToList());
    public IEnumerable<IValidationFeedback<T>> Successes => GetWithLock(ValidationFeedback, f => f.Where(x => x.Kind == ValidationFeedbackKind.Success).ToList());
    public bool HasFeedback => IsEnabled && ValidationFeedback.Any();
    public bool HasErrors => IsEnabled && Errors.Any();
    public bool HasWarnings => IsEnabled && Warnings.Any();
    public bool HasSuccesses => IsEnabled && Successes.Any();
    /// <summary>
    /// Picks the most severe kind present, Error before Warning before Success; for example, one
    /// warning plus one success gives Warning.
    /// </summary>
    public ValidationFeedbackKind EffectiveFeedbackKind
    {
        get
        {
            if (HasErrors)
                return ValidationFeedbackKind.Error;
            else if (HasWarnings)
                return ValidationFeedbackKind.Warning;
            else if (HasSuccesses)
                return ValidationFeedbackKind.Success;
            else
                return ValidationFeedbackKind.None;
        }
    }

    public string FeedbackMessage
    {
        get
        {
            // Takes the first entry of the most severe kind present, with no IsEnabled check; if
            // that entry's message is null or whitespace, the result is empty even when a later
            // entry has text.
            string message = (Errors.FirstOrDefault() ?? Warnings.FirstOrDefault() ?? Successes.FirstOrDefault())?.Message;
            return string.IsNullOrWhiteSpace(message) ? string.Empty : message;
        }
    }

    public async Task<bool> ValidateAsync(bool checkOnly = false, bool enableAutovalidation = true)
    {
        // Set even when there are no rules, so the Has* checks start reflecting feedback.
        IsEnabled = true;
        bool valid = true;

        if (ValidationRules.Any())
        {
            // Read once so every rule sees the same value, even if the source changes while the
            // rules run.
            var value = _value;
            var validations = new List<Task<bool>>();

            // Every rule must derive from ValidationRule<T> because of the cast; the tasks start
            // inside the lock but are awaited after it is released.
            lock (ValidationRules)
                foreach (ValidationRule<T> rule in ValidationRules.Cast<ValidationRule<T>>())
                    validations.Add(rule.ValidateAsync(this, value, checkOnly));

            // There is no short-circuit, so every rule records its own feedback; the result is
            // true only if all of them passed.
            valid = (await Task.WhenAll(validations)).All(x => x);

            if (enableAutovalidation)
                Autovalidate = true;
        }

        return valid;
    }

    public void NotifyValueChanged(Func<Task> then = null)
    {
        if (IsEnabled && Autovalidate)
        {
            Task<bool> validation = ValidateAsync(checkOnly: false, enableAutovalidation: false);

            if (then is not null)
                validation.ContinueWith(_ => then());
        }
        else
            then?.Invoke();
    }
    public void NotifyValueChanged(Action then) => NotifyValueChanged(then is null ? null : () => { then(); return Task.CompletedTask; });

    public Validation<T> AddRules(params IValidationRule<T>[] rules)
    {
        lock (ValidationRules)
            ((List<IValidationRule<T>>)ValidationRules).AddRange(rules);
        return this;
    }
    public Validation<T> AddRule(IValidationRule<T> rule)
    {
        lock (ValidationRules)
            ((List<IValidationRule<T>>)ValidationRules).Add(rule);
        return this;
    }
    public Validation<T> AddRule(Func<T, bool> predicate, ValidationFeedbackKind kind = ValidationFeedbackKind.Error, string message = null)
    {
        lock (ValidationRules)
            ((List<IValidationRule<T>>)ValidationRules).Add(new Custom<T>(predicate, kind, message));
        return this;
    }
    public void AddFeedback(IValidationFeedback<T> feedback)
    {
        lock (ValidationFeedback)
            ((List<IValidationFeedback<T>>)ValidationFeedback).Add(feedback);
    }
    public void RemoveFeedback(IValidationRule<T> rule)
    {
        lock (ValidationFeedback)
            ((List<IValidationFeedback<T>>)ValidationFeedback).RemoveAll(x => x.Rule == rule);
    }

    private static TResult GetWithLock<TLocked, TResult>(TLocked locked, Func<TLocked, TResult> func)
    {
        lock ((object)locked)
            return func(locked);
    }


    /// <summary>
    /// Only the Error kind maps to ElementState.Error; warnings, successes and a not-yet-enabled
    /// validation all give Normal.
    /// </summary>
    public static implicit operator ElementState(Validation<T> validation) => validation.EffectiveFeedbackKind.ToElementState();
}
