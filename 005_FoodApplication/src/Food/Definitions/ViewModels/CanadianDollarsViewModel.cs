/*
 * Wraps a decimal amount and turns it into display text through a translated resource template,
 * caching that text until the language changes. The implicit conversions let it stand in for a
 * decimal either way.
 */
using Food.Resources;
using Food.Services.Events;
using Microsoft.Maui.Controls;
using JalbeRa.Resources.TranslateService;

namespace Food.Definitions.ViewModels;
using System.Diagnostics;

[DebuggerDisplay("{Value} -> \"{FormattedValue}\"")]
public class CanadianDollarsViewModel
{
    private string? _formatted;

    private static IEventsService _eventsService => DependencyService.Get<IEventsService>();
    private static ITranslateService _translateService => DependencyService.Get<ITranslateService>();

    public CanadianDollarsViewModel(decimal value)
    {
        Value = value;
        // Each instance subscribes for its whole lifetime. The handler only clears the cache, so
        // the next read formats the amount again in the new language.
        _eventsService.OnLanguageChanged +=
            _ =>
            {
                _formatted = null;
            };
    }
    
    public decimal Value { get; }

    /// <summary>
    /// N0 drops the decimals, so 1234.6 becomes 1,235 where the provider groups digits with commas.
    /// That text then replaces {amount} in the template.
    /// </summary>
    public string FormattedValue => 
        _formatted ??= AccountTextResource.AccountOverview_RewardAmount.Replace("{amount}", Value.ToString("N0", _translateService));

    public override string ToString() => FormattedValue;

    public static implicit operator CanadianDollarsViewModel(decimal value) => new (value);
    public static implicit operator decimal (CanadianDollarsViewModel model) => model.Value;
}
