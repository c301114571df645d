/*
 * Backs a card registration form for one card system: it holds the card number, address, province,
 * birth year, phone and consent fields, and checks them with one validation object per field. Each
 * setter stores the new value, raises its own change notification and then either notifies its
 * validation or, for the card number and the manual postal code, starts an immediate
 * fire-and-forget check. The combined ValidateAsync runs the address, city, postal code, province,
 * phone and birth-year rules together, then raises the message, error and style properties those
 * rules drive. Prefill copies stored address and personal data in through the setters, and
 * ToCardAddress builds the address model back from the form.
 */
using System.Linq.Expressions;
using System.Text.RegularExpressions;
using Food.Definitions.Enums;
using Food.Definitions.Models.Account;
using Food.Definitions.Models.Cards;
using Food.Resources;
using Food.Resources.Helpers;
using JalbeRa.Definitions.Enums;
using JalbeRa.Definitions.Helpers;
using JalbeRa.Extensions;
using JalbeRa.Services;
using JalbeRa.Validation;
using JalbeRa.Validation.Feedback;
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Account.ManageCard;

/// <summary>
/// View model for the DORTEVIK card system's registration view
/// </summary>
public class AddCardViewModel_Dortevik : BaseViewModel, IValidatable
{
    /// <summary>
    /// Expression-bodied, so the handler is looked up from DependencyService on every access rather
    /// than cached; both immediate validation methods below route through it.
    /// </summary>
    protected static IExceptionHandlingService _exceptionHandler =>
       DependencyService.Get<IExceptionHandlingService>();

    /// <summary>
    /// Accepts 21 digits in groups of 6, 5, 9 and 1, with at most one whitespace character between
    /// groups. For example "606171 12345 123456789 0" and "606171123451234567890" both match. Each
    /// access builds a new Regex, and derived classes may override the pattern.
    /// </summary>
    public virtual Regex CardFormatRegex => new("^([0-9]{6})\\s{0,1}([0-9]{5})\\s{0,1}([0-9]{9})\\s{0,1}([0-9]{1})$", RegexOptions.Compiled);

    /// <summary>
    /// The entry starts out holding the six-digit prefix, which fills the first group of the card
    /// pattern.
    /// </summary>
    private string _cardNumber = defaultCardNumber;
    private string _addressLine1;
    private string _addressLine2;
    private string _city;
    private string _birthYear;
    private string _postalCode;
    private string _postalCodeLegacy;
    private PickerItemViewModel<ProvinceEnum> _selectedProvince;
    private string _mobilePhone;
    private string _landlinePhone;
    private bool _showConsentDetails;
    private bool _subscribeToNewsletter;
    private string _validationErrorMessage;

    /// <summary>
    /// Built once per instance and excludes NotSpecified, so no picker entry can pick "none".
    /// Sorting ignores diacritics, so an accented display name sorts with its unaccented first
    /// letter.
    /// </summary>
    public IReadOnlyList<PickerItemViewModel<ProvinceEnum>> ProvinceOptions { get; } = Enum.GetValues(typeof(ProvinceEnum))
        .Cast<ProvinceEnum>()
        .Where(x => x != ProvinceEnum.NotSpecified)
        .Select(x => new PickerItemViewModel<ProvinceEnum>(x, TextResourceHelpers.Province(x)))
        .OrderBy(x => x.DisplayValue.RemoveDiacritics())
        .ToList();

    /// <summary>
    /// Six digits long, matching the length of the first group in CardFormatRegex.
    /// </summary>
    private const string defaultCardNumber = "606171";
    /// <summary>
    /// Recomputed from the clock on each call: a year is accepted only if it is at least 16 years
    /// before the current calendar year.
    /// </summary>
    private static int MaximumBirthYear => DateTime.Now.Year - 16;

    /// <summary>
    /// The constructor writes the backing fields directly and skips the setters, so no change
    /// notifications or validations run for the initial values. The card number rule requires
    /// non-blank text with no message of its own, then the format message comes from
    /// CardFormatRegex.
    /// </summary>
    public AddCardViewModel_Dortevik(
        string addressLine1 = null,
        string addressLine2 = null,
        string city = null,
        string postalCode = null,
        LoyaltyProgramEnum storeLoyalty = LoyaltyProgramEnum.NotSpecified,
        string mobilePhone = null,
        string landlinePhone = null)
    {
        // Set initial values
        _addressLine1 = addressLine1;
        _addressLine2 = addressLine2;
        _city = city;
        _postalCode = postalCode;
        _mobilePhone = mobilePhone;
        _landlinePhone = landlinePhone;

        // Only Septopus loyalty preselects a province (Alberta). Otherwise the lookup searches for
        // NotSpecified, which ProvinceOptions excludes, so the selection stays null and Province
        // reads NotSpecified.
        _selectedProvince = ProvinceOptions.FirstOrDefault(x =>
            x.Value == (storeLoyalty == LoyaltyProgramEnum.Septopus ? ProvinceEnum.Alberta : ProvinceEnum.NotSpecified));

        // Set base validation rules
        CardNumberValidation = ValidationBuilder.Build(() => CardNumber)
            .Require(x => !string.IsNullOrWhiteSpace(x), null)
            .Regex(CardFormatRegex, AccountTextResource.AddCardView_InvalidCardFormat);

        AddressLine1Validation = ValidationBuilder.Build(() => AddressLine1)
            .Require(x => !string.IsNullOrWhiteSpace(x), AccountTextResource.AddCard_Dortevik_Profile_Address_Required);

        CityValidation = ValidationBuilder.Build(() => City)
            .Require(x => !string.IsNullOrWhiteSpace(x), AccountTextResource.AddCard_Dortevik_Profile_City_Required);

        // Four rules share one message and run in this order: non-blank, parses as an integer, at
        // least 1900, at most MaximumBirthYear. Both range helpers parse the text again
        // themselves.
        BirthYearValidation = ValidationBuilder.Build(() => BirthYear)
            .Require(x => !string.IsNullOrWhiteSpace(x), AccountTextResource.AddCard_Dortevik_Profile_YearOfBirth_Validation_Maximum)
            .Require(x => int.TryParse(x, out _), AccountTextResource.AddCard_Dortevik_Profile_YearOfBirth_Validation_Maximum)
            .Require(x => ValidateMinimumBirthYear(x), AccountTextResource.AddCard_Dortevik_Profile_YearOfBirth_Validation_Maximum)
            .Require(x => ValidateMaximumBirthYear(x), AccountTextResource.AddCard_Dortevik_Profile_YearOfBirth_Validation_Maximum);

        // A blank value gets the "required" message; non-blank text must then pass the Canadian
        // postal code rule.
        PostalCodeValidation = ValidationBuilder.Build(() => PostalCode)
            .Require(
                x => !string.IsNullOrWhiteSpace(x),
                AccountTextResource.AddCard_Dortevik_Profile_PostalCode_Required)
            .CanadianPostalCode(AccountTextResource.AddCardView_InvalidPostalCodeFormat);

        // Reads Province rather than the picker item, so a null selection is checked as
        // NotSpecified and fails.
        ProvinceValidation = ValidationBuilder.Build(() => Province)
            .Require(
                x => x != ProvinceEnum.NotSpecified,
                AccountTextResource.AddCard_Dortevik_Profile_Province_Required);

        // Optional: a null or empty value passes, and any other text, including whitespace only,
        // must match the shared North American phone pattern text.
        MobilePhoneValidation = ValidationBuilder.Build(() => MobilePhone)
            .Require(
                x => string.IsNullOrEmpty(x) ||
                     Regex.IsMatch(x, ValidationBuilder.NorthAmericanPhoneNumberRegex.ToString()),
                AccountTextResource.AddCardView_InvalidPhoneFormat);

        // Same optional rule as the mobile phone, applied to the landline.
        LandlinePhoneValidation = ValidationBuilder.Build(() => LandlinePhone)
            .Require(
                x => string.IsNullOrEmpty(x) ||
                     Regex.IsMatch(x, ValidationBuilder.NorthAmericanPhoneNumberRegex.ToString()),
                AccountTextResource.AddCardView_InvalidPhoneFormat);

        // Cross-field rule over a constant null value. The lambda ignores its argument and passes
        // when either phone is non-empty, so both phone setters must notify it themselves.
        PhoneValidation = ValidationBuilder.Build<string>(() => null)
            .Require(
                _ => !string.IsNullOrEmpty(MobilePhone) || !string.IsNullOrEmpty(LandlinePhone),
                AccountTextResource.AddCard_Dortevik_Profile_PhoneRequired);

        // Special validation to validate the manual postal code entry when NFC and QR code scans are invalid
        PostalCodeLegacyValidation = ValidationBuilder.Build(() => PostalCodeLegacy)
            .Regex(ValidationBuilder.CanadianPostalCodeRegex, AccountTextResource.AddCardView_InvalidPostalCodeFormat);
    }

    #region Card number

    /// <summary>
    /// Card number validation
    /// </summary>
    public Validation<string> CardNumberValidation { get; }

    /// <summary>
    /// Group 0 is the whole match, so Skip(1) keeps the four digit groups and joins them without
    /// separators. "606171 12345 123456789 0" becomes "606171123451234567890". When the text does
    /// not match, every group value is empty and the result is an empty string.
    /// </summary>
    public string CleanedCardNumber =>
        string.Join("", CardFormatRegex.Match(CardNumber).Groups.Cast<Group>().Skip(1).Select(x => x.Value));

    public string CardNumber
    {
        get => _cardNumber;
        set
        {
            // The equality check keeps repeated binding writes of the same text from raising
            // notifications and starting another validation.
            if (value != _cardNumber)
            {
                _cardNumber = value;
                RaisePropertyChanged(nameof(CardNumber));
                // Fire-and-forget: the setter returns before the check finishes, and the feedback
                // properties update later in ValidateCardNumberAsync.
                ValidateCardNumberAsync();
            }
        }
    }

    /// <summary>
    /// Runs only after the card validation completes, so the bound message, error flag and styles
    /// read the new result.
    /// </summary>
    private void OnCardNumberChanged()
    {
        RaisePropertyChanged(x => x.CardNumberMessage);
        RaisePropertyChanged(x => x.CardNumberEntryStyle);
        RaisePropertyChanged(x => x.CardNumberHasError);
        RaisePropertyChanged(x => x.CardConfirmationButtonStyle);
    }

    public string CardNumberMessage => CardNumberValidation.FeedbackMessage;
    public bool CardNumberHasError => CardNumberValidation.HasErrors;
    public Style CardNumberEntryStyle => StaticStyle.GetOutlinedEntryStyle(CardNumberValidation);

    /// <summary>
    /// Virtual so a derived form can change how the confirmation button looks. The base version
    /// disables it on a card number error.
    /// </summary>
    public virtual Style CardConfirmationButtonStyle => DisableButtonOnError(CardNumberValidation);

    #endregion

    #region Address Line 1

    public Validation<string> AddressLine1Validation { get; }

    public string AddressLine1
    {
        get => _addressLine1;
        set
        {
            if (value != _addressLine1)
            {
                _addressLine1 = value;
                RaisePropertyChanged(nameof(AddressLine1));
                // Unlike the card number, this setter only notifies the validation. The message,
                // error and style properties are raised by ValidateAsync through
                // OnAddressLine1Changed.
                AddressLine1Validation.NotifyValueChanged();
            }
        }
    }

    private void OnAddressLine1Changed()
    {
        RaisePropertyChanged(x => x.AddressLine1Message);
        RaisePropertyChanged(x => x.AddressLine1HasError);
        RaisePropertyChanged(x => x.AddressLine1EntryStyle);
    }

    public string AddressLine1Message => AddressLine1Validation.FeedbackMessage;
    public bool AddressLine1HasError => AddressLine1Validation.HasErrors;
    public Style AddressLine1EntryStyle => StaticStyle.GetOutlinedEntryStyle(AddressLine1Validation);

    #endregion

    #region Address Line 2

    /// <summary>
    /// Optional field with no validation; it only raises its own change notification.
    /// </summary>
    public string AddressLine2
    {
        get => _addressLine2;
        set
        {
            if (value != _addressLine2)
            {
                _addressLine2 = value;
                RaisePropertyChanged(nameof(AddressLine2));
            }
        }
    }

    #endregion

    #region City

    public Validation<string> CityValidation { get; }

    public string City
    {
        get => _city;
        set
        {
            if (value != _city)
            {
                _city = value;
                RaisePropertyChanged(nameof(City));
                // Feedback for this field reaches the view through OnCityChanged, which only
                // ValidateAsync calls.
                CityValidation.NotifyValueChanged();
            }
        }
    }

    public string CityMessage => CityValidation.FeedbackMessage;
    public bool CityHasError => CityValidation.HasErrors;
    public Style CityEntryStyle => StaticStyle.GetOutlinedEntryStyle(CityValidation);

    private void OnCityChanged()
    {
        RaisePropertyChanged(x => x.CityMessage);
        RaisePropertyChanged(x => x.CityHasError);
        RaisePropertyChanged(x => x.CityEntryStyle);
    }

    #endregion

    #region Birth Year

    public Validation<string> BirthYearValidation { get; }

    public string BirthYear
    {
        get => _birthYear;
        set
        {
            if (value != _birthYear)
            {
                _birthYear = value;
                RaisePropertyChanged(nameof(BirthYear));
                // Stores the raw text; parsing and range checks happen only inside
                // BirthYearValidation.
                BirthYearValidation.NotifyValueChanged();
            }
        }
    }

    public string BirthYearMessage => BirthYearValidation.FeedbackMessage;
    public bool BirthYearHasError => BirthYearValidation.HasErrors;
    public Style BirthYearEntryStyle => StaticStyle.GetOutlinedEntryStyle(BirthYearValidation);

    private void OnBirthYearChanged()
    {
        RaisePropertyChanged(x => x.BirthYearMessage);
        RaisePropertyChanged(x => x.BirthYearHasError);
        RaisePropertyChanged(x => x.BirthYearEntryStyle);
    }

    #endregion

    #region Postal Code

    public Validation<string> PostalCodeValidation { get; }

    public string PostalCode
    {
        get => _postalCode;
        set
        {
            if (value != _postalCode)
            {
                _postalCode = value;
                RaisePropertyChanged(nameof(PostalCode));
                PostalCodeValidation.NotifyValueChanged();
            }
        }
    }

    public string PostalCodeMessage => PostalCodeValidation.FeedbackMessage;
    public bool PostalCodeHasError => PostalCodeValidation.HasErrors;
    public Style PostalCodeEntryStyle => StaticStyle.GetOutlinedEntryStyle(PostalCodeValidation);

    /// <summary>
    /// Also raises SelectedProvince so the bound picker refreshes along with the postal code
    /// feedback; protected so derived forms can call it.
    /// </summary>
    protected void OnPostalCodeChanged()
    {
        RaisePropertyChanged(x => x.SelectedProvince);
        RaisePropertyChanged(x => x.PostalCodeMessage);
        RaisePropertyChanged(x => x.PostalCodeHasError);
        RaisePropertyChanged(x => x.PostalCodeEntryStyle);
    }

    #endregion

    #region Province

    /// <summary>
    /// Setting the picker item also raises Province, because Province is derived from the
    /// selection, and then notifies the province rule.
    /// </summary>
    public PickerItemViewModel<ProvinceEnum> SelectedProvince
    {
        get => _selectedProvince;
        set
        {
            if (value != _selectedProvince)
            {
                _selectedProvince = value;
                RaisePropertyChanged(nameof(SelectedProvince));
                RaisePropertyChanged(nameof(Province));
                ProvinceValidation.NotifyValueChanged();
            }
        }
    }

    public ProvinceEnum Province
    {
        // A null selection maps to NotSpecified, which is the value ProvinceValidation rejects.
        get => _selectedProvince?.Value ?? ProvinceEnum.NotSpecified;
        // Finds the matching picker item and goes through SelectedProvince, so notifications and
        // validation still fire. A value with no option, such as NotSpecified, clears the
        // selection to null.
        set => SelectedProvince = ProvinceOptions.FirstOrDefault(x => x.Value == value);
    }

    public Validation<ProvinceEnum> ProvinceValidation { get; }

    public string ProvinceMessage => ProvinceValidation.FeedbackMessage;
    public bool ProvinceHasError => ProvinceValidation.HasErrors;
    public Style ProvinceEntryStyle => StaticStyle.GetOutlinedEntryStyle(ProvinceValidation);
    public Style ProvincePickerStyle => StaticStyle.GetFilledPickerStyle(ProvinceValidation);

    private void OnProvinceChanged()
    {
        RaisePropertyChanged(x => x.ProvinceMessage);
        RaisePropertyChanged(x => x.ProvinceHasError);
        RaisePropertyChanged(x => x.ProvinceEntryStyle);
        RaisePropertyChanged(x => x.ProvincePickerStyle);
    }

    #endregion

    #region Mobile Phone

    public string MobilePhone
    {
        get => _mobilePhone;
        set
        {
            if (value != _mobilePhone)
            {
                _mobilePhone = value;
                RaisePropertyChanged(nameof(MobilePhone));
                MobilePhoneValidation.NotifyValueChanged();
                // The combined "at least one phone" rule depends on this field as well, so it is
                // notified after the field's own format rule.
                PhoneValidation.NotifyValueChanged();
            }
        }
    }

    public Validation<string> MobilePhoneValidation { get; }

    public string MobilePhoneMessage => MobilePhoneValidation.FeedbackMessage;
    public bool MobilePhoneHasError => MobilePhoneValidation.HasErrors;
    public Style MobilePhoneEntryStyle => StaticStyle.GetOutlinedEntryStyle(MobilePhoneValidation);

    #endregion

    #region Landline Phone

    public string LandlinePhone
    {
        get => _landlinePhone;
        set
        {
            if (value != _landlinePhone)
            {
                _landlinePhone = value;
                RaisePropertyChanged(nameof(LandlinePhone));
                LandlinePhoneValidation.NotifyValueChanged();
                // Mirrors the mobile setter: the format rule first, then the combined rule that
                // reads both phones.
                PhoneValidation.NotifyValueChanged();
            }
        }
    }

    public Validation<string> LandlinePhoneValidation { get; }

    private void OnMobilePhoneChanged()
    {
        RaisePropertyChanged(x => x.MobilePhoneMessage);
        RaisePropertyChanged(x => x.MobilePhoneHasError);
        RaisePropertyChanged(x => x.MobilePhoneEntryStyle);
    }

    public string LandlinePhoneMessage => LandlinePhoneValidation.FeedbackMessage;
    public bool LandlinePhoneHasError => LandlinePhoneValidation.HasErrors;
    public Style LandlinePhoneEntryStyle => StaticStyle.GetOutlinedEntryStyle(LandlinePhoneValidation);

    private void OnLandlinePhoneChanged()
    {
        RaisePropertyChanged(x => x.LandlinePhoneMessage);
        RaisePropertyChanged(x => x.LandlinePhoneHasError);
        RaisePropertyChanged(x => x.LandlinePhoneEntryStyle);
    }

    #endregion

    #region Combined Phone

    /// <summary>
    /// Carries the message shown when both phone fields are empty. Its value is always null, so
    /// only the rule's lambda decides the result.
    /// </summary>
    public Validation<string> PhoneValidation { get; }

    public string PhoneValidationMessage => PhoneValidation.FeedbackMessage;
    public bool PhoneValidationHasError => PhoneValidation.HasErrors;
    public Style PhoneEntryStyle => StaticStyle.GetOutlinedEntryStyle(PhoneValidation);

    private void OnPhoneValidationChanged()
    {
        RaisePropertyChanged(x => x.PhoneValidationMessage);
        RaisePropertyChanged(x => x.PhoneValidationHasError);
        RaisePropertyChanged(x => x.PhoneEntryStyle);
    }

    #endregion

    #region Postal Code Legacy

    /// <summary>
    /// Special validation to validate the manual postal code entry when NFC and QR code scans are invalid
    /// </summary>
    public Validation<string> PostalCodeLegacyValidation { get; }

    public string PostalCodeLegacy
    {
        get => _postalCodeLegacy;
        set
        {
            if (value != _postalCodeLegacy)
            {
                _postalCodeLegacy = value;
                RaisePropertyChanged(nameof(PostalCodeLegacy));
                // Validated immediately like the card number, because the button style for manual
                // entry depends on this result.
                ValidatePostalCodeLegacyAsync();
            }
        }
    }

    public string PostalCodeLegacyMessage => PostalCodeLegacyValidation.FeedbackMessage;
    public bool PostalCodeLegacyHasError => PostalCodeLegacyValidation.HasErrors;
    public Style PostalCodeLegacyEntryStyle => StaticStyle.GetOutlinedEntryStyle(PostalCodeLegacyValidation);
    /// <summary>
    /// Disabled-looking button whenever the manual postal code fails its format rule. With no
    /// Require rule, an empty value falls to the regex alone.
    /// </summary>
    public Style PostalCodeLegacyButtonStyle => DisableButtonOnError(PostalCodeLegacyValidation);

    private void OnPostalCodeLegacyChanged()
    {
        RaisePropertyChanged(x => x.PostalCodeLegacyMessage);
        RaisePropertyChanged(x => x.PostalCodeLegacyHasError);
        RaisePropertyChanged(x => x.PostalCodeLegacyEntryStyle);
        RaisePropertyChanged(x => x.PostalCodeLegacyButtonStyle);
    }

    #endregion

    #region Consent

    /// <summary>
    /// Plain view toggle with no validation attached.
    /// </summary>
    public bool ShowConsentDetails
    {
        get => _showConsentDetails;
        set
        {
            if (value != _showConsentDetails)
            {
                _showConsentDetails = value;
                RaisePropertyChanged(nameof(ShowConsentDetails));
            }
        }
    }

    public bool SubscribeToNewsletter
    {
        get => _subscribeToNewsletter;
        set
        {
            if (value != _subscribeToNewsletter)
            {
                _subscribeToNewsletter = value;
                RaisePropertyChanged(nameof(SubscribeToNewsletter));
            }
        }
    }

    #endregion

    #region Validation Error

    /// <summary>
    /// Nothing in this class assigns it; it exists only as a bindable property with change
    /// notification.
    /// </summary>
    public string ValidationErrorMessage
    {
        get => _validationErrorMessage;
        set
        {
            if (value != _validationErrorMessage)
            {
                _validationErrorMessage = value;
                RaisePropertyChanged(nameof(ValidationErrorMessage));
            }
        }
    }

    #endregion

    /// <summary>
    /// Fills out this form using the specified values
    /// </summary>
    /// <param name="address">The card address</param>
    /// <param name="personalInfo">The card personal information</param>
    public void Prefill(CardAddressModel address, PersonalInfoModel personalInfo = null)
    {
        // Fill the address fields
        if (address != null)
        {
            // Blank source values are skipped, so a field the user already filled is not
            // overwritten with nothing. Assignments go through the setters, so notifications and
            // validation notifications fire for each one.
            if (!string.IsNullOrWhiteSpace(address.Line1))
            {
                AddressLine1 = address.Line1;
            }

            if (!string.IsNullOrWhiteSpace(address.Line2))
            {
                AddressLine2 = address.Line2;
            }

            if (!string.IsNullOrWhiteSpace(address.City))
            {
                City = address.City;
            }

            if (!string.IsNullOrWhiteSpace(address.PostalCode))
            {
                PostalCode = address.PostalCode;
            }

            if (address.Province != ProvinceEnum.NotSpecified)
            {
                // Assigned through Province, which maps the enum to its picker item; NotSpecified
                // is skipped so an existing selection survives.
                Province = address.Province;
            }

            if (!string.IsNullOrWhiteSpace(address.MobilePhoneNumber))
            {
                MobilePhone = address.MobilePhoneNumber;
            }

            if (!string.IsNullOrWhiteSpace(address.LandlinePhoneNumber))
            {
                LandlinePhone = address.LandlinePhoneNumber;
            }
        }

        // Fill the personal information fields
        if (personalInfo is { BirthYear: > 0 })
        {
            // The property pattern also handles a null personalInfo; a zero or negative year
            // leaves the field untouched.
            BirthYear = personalInfo.BirthYear.ToString();
        }
    }

    /// <summary>
    /// Validates the card number asynchronously
    /// </summary>
    public virtual async void ValidateCardNumberAsync()
    {
        // Runs inside the exception handler, so a failing validation does not escape this async
        // void method. The feedback properties are raised after the await, whether the validation
        // succeeded or not.
        await _exceptionHandler.HandleAsync(async () => await CardNumberValidation.ValidateAsync(false));
        OnCardNumberChanged();
    }

    public async void ValidatePostalCodeLegacyAsync()
    {
        // Same shape as the card number check: validate under the exception handler, then refresh
        // the manual postal code message, error flag and both styles.
        await _exceptionHandler.HandleAsync(async () => await PostalCodeLegacyValidation.ValidateAsync(false));
        OnPostalCodeLegacyChanged();
    }

    /// <summary>
    /// Validates this form
    /// </summary>
    public virtual async Task<bool> ValidateAsync(bool checkOnly = false, bool enableAutovalidation = true)
    {
        // Starts true and is combined with &=, which always evaluates the right side. Every rule
        // runs and shows its feedback even after an earlier one fails. The card number and the
        // manual postal code are not part of this pass.
        var valid = true;

        valid &= await AddressLine1Validation.ValidateAsync(checkOnly, enableAutovalidation);
        valid &= await CityValidation.ValidateAsync(checkOnly, enableAutovalidation);
        valid &= await PostalCodeValidation.ValidateAsync(checkOnly, enableAutovalidation);
        valid &= await ProvinceValidation.ValidateAsync(checkOnly, enableAutovalidation);
        valid &= await MobilePhoneValidation.ValidateAsync(checkOnly, enableAutovalidation);
        valid &= await LandlinePhoneValidation.ValidateAsync(checkOnly, enableAutovalidation);
        valid &= await PhoneValidation.ValidateAsync(checkOnly, enableAutovalidation);
        valid &= await BirthYearValidation.ValidateAsync(checkOnly, enableAutovalidation);

        // Raised only after all the awaits finish, so each message and style binding reads its
        // final validation state in a single refresh.
        OnAddressLine1Changed();
        OnCityChanged();
        OnPostalCodeChanged();
        OnMobilePhoneChanged();
        OnLandlinePhoneChanged();
        OnPhoneValidationChanged();
        OnProvinceChanged();
        OnBirthYearChanged();

        // True only when every one of the eight validations in this pass returned true.
        return valid;
    }

    /// <summary>
    /// Converts the current form to an address object
    /// </summary>
    public CardAddressModel ToCardAddress() => new(
        AddressLine1,
        AddressLine2,
        PostalCode,
        City,
        Province,
        LandlinePhone?.DigitsOnly(),
        MobilePhone?.DigitsOnly());

    /// <summary>
    /// Non-numeric text fails here too, which duplicates the parse rule and gives the same message.
    /// The upper bound is inclusive.
    /// </summary>
    private static bool ValidateMaximumBirthYear(string birthYear)
    {
        if (!int.TryParse(birthYear, out var year))
        {
            return false;
        }

        return year <= MaximumBirthYear;
    }

    /// <summary>
    /// The lower bound of 1900 is inclusive, so "1900" passes and "1899" fails.
    /// </summary>
    private static bool ValidateMinimumBirthYear(string birthYear)
    {
        if (!int.TryParse(birthYear, out var year))
        {
            return false;
        }

        return year >= 1900;
    }

    /// <summary>
    /// The disabled style is chosen when the validation is switched off or when its effective
    /// feedback kind maps to the Error element state. Any other state, including no feedback yet,
    /// gives the enabled style.
    /// </summary>
    private Style DisableButtonOnError(Validation<string> validation)
    {
        return !validation.IsEnabled || validation.EffectiveFeedbackKind.ToElementState() == ElementState.Error
            ? StaticStyle.JoinProgramDortevikDisableButtonStyle
            : StaticStyle.JoinProgramDortevikButtonStyle;
    }
}
