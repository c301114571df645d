/*
 * Exercises validations built from a value getter and chained rules. Feedback appears only after a
 * full ValidateAsync. NotifyValueChanged re-runs validation once the field has been validated;
 * before that, it only runs its callback. A check-only validation returns its result and records
 * nothing. An error outranks a warning for the message shown, and only an error makes the element
 * state Error. The postal code, email and phone presets are tried on sample values.
 */
using JalbeRa.Definitions.Enums;
using JalbeRa.Validation;
using JalbeRa.Validation.Feedback;
using Xunit;

namespace Food.Tests.JalbeRa;

public class ValidationTests
{
    /// <summary>
    /// A field rather than a local, so a test can change what the getter reads after the validation
    /// is built.
    /// </summary>
    private string _postalCode = "H2X";

    private Validation<string> PostalCodeValidation() => ValidationBuilder.Build(() => _postalCode)
        .Require(x => !string.IsNullOrWhiteSpace(x), "Required")
        .CanadianPostalCode("Invalid postal code");

    [Fact]
    public async Task AFieldShowsItsErrorOnlyOnceValidated_AndClearsItWhenFixed()
    {
        var validation = PostalCodeValidation();
        Assert.False(validation.HasErrors);

        // "H2X" is not blank, so Require passes, and the postal code rule fails with its message
        // shown.
        Assert.False(await validation.ValidateAsync());
        Assert.True(validation.HasErrors);
        Assert.Equal("Invalid postal code", validation.FeedbackMessage);
        Assert.Equal(ValidationFeedbackKind.Error, validation.EffectiveFeedbackKind);

        // Validating again replaces the rule's feedback instead of stacking it.
        await validation.ValidateAsync();
        Assert.Single(validation.Errors);

        _postalCode = "H2X 1Y4";
        var revalidated = new TaskCompletionSource();
        // The field has already been validated, so this change re-runs validation and the callback
        // signals when it is done; the wait is capped at five seconds.
        validation.NotifyValueChanged(() => revalidated.SetResult());
        await revalidated.Task.WaitAsync(TimeSpan.FromSeconds(5));
        Assert.False(validation.HasErrors);
        Assert.Equal(string.Empty, validation.FeedbackMessage);
    }

    [Fact]
    public async Task CheckOnly_GivesTheResultWithoutFeedback_AndAChangeBeforeValidationDoesNotValidate()
    {
        var validation = PostalCodeValidation();
        var ranAtOnce = false;
        // Before any validation, the callback runs at once and no feedback is produced.
        validation.NotifyValueChanged(() => ranAtOnce = true);
        Assert.True(ranAtOnce);
        Assert.Empty(validation.ValidationFeedback);

        Assert.False(await validation.ValidateAsync(checkOnly: true));
        Assert.Empty(validation.ValidationFeedback);
        Assert.False(validation.HasErrors);
    }

    [Fact]
    public async Task ErrorsOutrankWarnings_AndOnlyAnErrorGivesTheErrorState()
    {
        var value = "";
        Validation<string> validation = ValidationBuilder.Build(() => value)
            .Require(x => x.Length > 3, "Short", ValidationFeedbackKind.Warning)
            .Require(x => x.Length > 0, "Required");

        await validation.ValidateAsync();
        Assert.True(validation.HasWarnings);
        // Both rules fail on the empty string, and the error's message wins over the warning's.
        Assert.Equal("Required", validation.FeedbackMessage);
        Assert.Equal(ElementState.Error, (ElementState)validation);

        value = "ab";
        await validation.ValidateAsync();
        Assert.False(validation.HasErrors);
        Assert.Equal(ValidationFeedbackKind.Warning, validation.EffectiveFeedbackKind);
        Assert.Equal("Short", validation.FeedbackMessage);
        Assert.Equal(ElementState.Normal, (ElementState)validation);
    }

    [Theory]
    [InlineData("K1A 0B1", true)]
    [InlineData("k1a0b1", true)]
    [InlineData("K1A 0B", false)]
    [InlineData("11A 0B1", false)]
    [InlineData(null, false)]
    public async Task CanadianPostalCode(string? postalCode, bool valid)
        => Assert.Equal(valid, await ValidationBuilder.Build(() => postalCode!).CanadianPostalCode(null).Validation.ValidateAsync());

    [Theory]
    [InlineData("a.b@c-d.com", true)]
    [InlineData("someone@example", false)]
    [InlineData("(555) 123-4567", true)]
    [InlineData("+1 555.123.4567", true)]
    [InlineData("555-1234", false)]
    public async Task EmailAndPhonePresets(string value, bool valid)
    {
        var builder = ValidationBuilder.Build(() => value);
        // A value with '@' is tried as an email and any other value as a phone number.
        builder = value.Contains('@') ? builder.Email(null) : builder.NorthAmericanPhoneNumber(null);
        Assert.Equal(valid, await builder.Validation.ValidateAsync());
    }
}
