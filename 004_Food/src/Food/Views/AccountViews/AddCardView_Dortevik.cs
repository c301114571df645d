/*
 * Each step is a layout built once in the constructor and kept in one scroll stack, and its
 * visibility follows the Step property. The view is its own BindingContext, so every binding path
 * starts at "Step" or "Vm.". Each button runs its handler through UseLockAsync inside
 * HandleExceptionAsync. Step moves forward only when the local validation passes and, where the
 * server is called, the call returns without one of the four card exceptions. Those exceptions
 * become Vm.ValidationErrorMessage, which the shared error label shows; any other exception goes
 * on to HandleExceptionAsync.
 */
using Food.Application.Enums;
using Food.Application.UseCases.Account;
using Food.Application.ViewModels.Account.ManageCard;
using Food.Components;
using Food.Definitions.Enums;
using Food.Definitions.Exceptions;
using Food.Definitions.Models.Cards;
using Food.Pages;
using Food.Resources;
using JalbeRa.Controls;
using JalbeRa.Converters;

namespace Food.Views.AccountViews;

/// <summary>
/// Links a Dortevik card to the account: the card number, then the postal code the server validates the card with
/// (its answer fills in the profile), then the year of birth, address and phone the program asks for. Once the card
/// is linked the confirmation page shows; it answers a waiting caller or opens the account tab.
/// </summary>
public class AddCardView_Dortevik : CustomContentView
{
    /// <summary>
    /// Expression-bodied, so DependencyService is asked again on every access rather than once.
    /// </summary>
    private static ILinkDortevikCardToAccount _linkDortevikCardToAccount => DependencyService.Get<ILinkDortevikCardToAccount>();
    private static IValidateCard _validateCard => DependencyService.Get<IValidateCard>();

    /// <summary>
    /// May be null. The view only hands it on to the confirmation page and never completes it here.
    /// </summary>
    private readonly TaskCompletionSource<bool> _tcs;

    /// <summary>
    /// The default of EnterCardNumber makes a new view open on the card number layout.
    /// </summary>
    public static readonly BindableProperty StepProperty = BindableProperty.Create(
        nameof(Step), typeof(AddDortevikCardStepEnum), typeof(AddCardView_Dortevik), AddDortevikCardStepEnum.EnterCardNumber);

    public AddCardView_Dortevik(TaskCompletionSource<bool> tcs = null)
    {
        _tcs = tcs;
        Vm = new AddCardViewModel_Dortevik();
        Title = AccountTextResource.AddCard_Dortevik_Heading;
        BackgroundColor = StaticResource.LightBackgroundColor;
        this.SetHasBottomMenu(false);

        // nameof gives only the member name, for example "CardNumber", and Field adds the "Vm."
        // prefix because the binding context is the view, not the view model.
        var cardNumber = Field(AccountTextResource.AddCard_CardNumber, nameof(Vm.CardNumber), nameof(Vm.CardNumberMessage), nameof(Vm.CardNumberHasError), Keyboard.Numeric);
        var next = new CustomButton { Style = StaticStyle.MediumPrimaryButtonLight, Text = AccountTextResource.Button_Continue };
        // The three buttons are wired the same way: the handler runs through UseLockAsync, and any
        // exception it lets through goes to HandleExceptionAsync.
        next.Clicked += async (_, _) => await HandleExceptionAsync(() => UseLockAsync(NextAsync));
        var cardStep = StepLayout(AddDortevikCardStepEnum.EnterCardNumber,
            new Label { Style = StaticStyle.H2Label, Text = AccountTextResource.AddCard_Dortevik_Heading },
            new Label { Style = StaticStyle.BodyMedium, Text = AccountTextResource.AddCard_Dortevik_Description },
            cardNumber, next);

        var validate = new CustomButton { Style = StaticStyle.MediumPrimaryButtonLight, Text = AccountTextResource.Button_Continue };
        validate.Clicked += async (_, _) => await HandleExceptionAsync(() => UseLockAsync(ValidatePostalCodeAsync));
        var postalCodeStep = StepLayout(AddDortevikCardStepEnum.EnterPostalCode,
            new Label { Style = StaticStyle.H2Label, Text = AccountTextResource.AddCard_Dortevik_Profile_Title },
            Field(AccountTextResource.AddCard_MyPostalCode, nameof(Vm.PostalCode), nameof(Vm.PostalCodeMessage), nameof(Vm.PostalCodeHasError), Keyboard.Text),
            validate);

        // Each option is shown through its DisplayValue. The selection is two-way, so picking a
        // province writes Vm.SelectedProvince, and a value the view model sets shows up in the
        // picker.
        var province = new CustomPicker { Title = AccountTextResource.AddCard_Dortevik_Profile_Province, ItemDisplayBinding = new Binding("DisplayValue") };
        province.SetBinding(Picker.ItemsSourceProperty, "Vm.ProvinceOptions");
        province.SetBinding(Picker.SelectedItemProperty, new Binding("Vm.SelectedProvince", BindingMode.TwoWay));
        var link = new CustomButton { Style = StaticStyle.MediumPrimaryButtonLight, Text = AccountTextResource.AddCard_Dortevik_JoinTheProgram };
        link.Clicked += async (_, _) => await HandleExceptionAsync(() => UseLockAsync(LinkAsync));
        var profileStep = StepLayout(AddDortevikCardStepEnum.CompleteProfile,
            new Label { Style = StaticStyle.H2Label, Text = AccountTextResource.AddCard_Dortevik_Profile_MyProfile },
            Field(AccountTextResource.AddCard_Dortevik_Profile_YearOfBirth, nameof(Vm.BirthYear), nameof(Vm.BirthYearMessage), nameof(Vm.BirthYearHasError), Keyboard.Numeric),
            Field(AccountTextResource.AddCard_Dortevik_Profile_Address, nameof(Vm.AddressLine1), nameof(Vm.AddressLine1Message), nameof(Vm.AddressLine1HasError), Keyboard.Text),
            Field(AccountTextResource.AddCard_Dortevik_Profile_City, nameof(Vm.City), nameof(Vm.CityMessage), nameof(Vm.CityHasError), Keyboard.Text),
            province,
            Field(AccountTextResource.AddCard_Dortevik_Profile_MobilePhone, nameof(Vm.MobilePhone), nameof(Vm.PhoneValidationMessage), nameof(Vm.PhoneValidationHasError), Keyboard.Telephone),
            link);

        // The error label sits outside the step layouts, so one message area serves all three
        // steps. The Truthy converter hides it while the message is null.
        var error = new Label { Style = StaticStyle.LabelAsValidationMessageError };
        error.SetBinding(Label.TextProperty, "Vm.ValidationErrorMessage");
        error.SetBinding(IsVisibleProperty, new Binding("Vm.ValidationErrorMessage", converter: StaticConverters.Truthy));

        // All three step layouts are always children; only the one whose step equals Step is
        // visible.
        Content = new CustomScrollView { Content = new VerticalStackLayout { Padding = new Thickness(16), Spacing = 16, Children = { cardStep, postalCodeStep, profileStep, error } } };
        // This is set after every binding is created, and all of those bindings resolve against
        // the view itself.
        BindingContext = this;
    }

    public AddCardViewModel_Dortevik Vm { get; }

    public AddDortevikCardStepEnum Step
    {
        get => (AddDortevikCardStepEnum)GetValue(StepProperty);
        set => SetValue(StepProperty, value);
    }

    /// <summary>
    /// Back goes one step back, to the card number at the most.
    /// </summary>
    public override bool OnBackButtonPressed()
    {
        // On the first step the press is not handled here, and false leaves it to the host.
        if (Step == AddDortevikCardStepEnum.EnterCardNumber)
            return false;

        // The step goes to the enum value one below the current one. For example, CompleteProfile
        // goes back to EnterPostalCode.
        Step -= 1;
        return true;
    }

    private async Task NextAsync()
    {
        // When this check fails, the method returns and the step and any server message stay as
        // they are.
        if (!await Vm.CardNumberValidation.ValidateAsync(false, true))
            return;

        // A server message left from an earlier attempt is cleared before the user moves on.
        Vm.ValidationErrorMessage = null;
        Step = AddDortevikCardStepEnum.EnterPostalCode;
    }

    /// <summary>
    /// The server checks the card with the postal code; its answer fills in what it knows of the card's holder.
    /// </summary>
    private async Task ValidatePostalCodeAsync()
    {
        if (!await Vm.PostalCodeValidation.ValidateAsync(false, true))
            return;

        CardValidationResponseModel validation;
        try
        {
            // The card number is sent in its cleaned form, with the postal code as typed.
            validation = await _validateCard.ExecuteAsync(Vm.CleanedCardNumber, Vm.PostalCode);
        }
        catch (Exception e) when (e is AccountAlreadyHasCardException or CardAlreadyLinkedToAnotherAccountException
                                      or InvalidCardException or PostalCodeDoesNotMatchCardException)
        {
            // Only these four exception types are shown to the user, and the step does not change;
            // any other exception propagates.
            Vm.ValidationErrorMessage = e.Message;
            return;
        }

        Vm.ValidationErrorMessage = null;
        // A null response passes null for both parts, so the null-conditionals keep Prefill from
        // dereferencing it.
        Vm.Prefill(validation?.CardAddress, validation?.PersonalInfo);
        Step = AddDortevikCardStepEnum.CompleteProfile;
    }

    private async Task LinkAsync()
    {
        // This checks the whole view model, so BirthYear is parsed only after it has passed
        // validation.
        if (!await Vm.ValidateAsync(false, true))
            return;

        try
        {
            await _linkDortevikCardToAccount.ExecuteAsync(Vm.CleanedCardNumber, Vm.PostalCode, int.Parse(Vm.BirthYear),
                Vm.ToCardAddress(), Vm.SubscribeToNewsletter);
        }
        catch (Exception e) when (e is AccountAlreadyHasCardException or CardAlreadyLinkedToAnotherAccountException
                                      or InvalidCardException or PostalCodeDoesNotMatchCardException)
        {
            Vm.ValidationErrorMessage = e.Message;
            return;
        }

        // The confirmation page is pushed only after the link call returns without throwing, and
        // it receives _tcs, which may be null.
        await Navigation.PushAsync(new ConfirmationCardLinkPage_Dortevik(_tcs));
    }

    private View StepLayout(AddDortevikCardStepEnum step, params View[] views)
    {
        var layout = new VerticalStackLayout { Spacing = 16 };
        foreach (var view in views)
            layout.Children.Add(view);
        // The layout is visible while Step matches the step given as the converter parameter, so
        // changing Step switches layouts with no other code.
        layout.SetBinding(IsVisibleProperty, new Binding(nameof(Step), converter: StaticConverters.ValueEqual, converterParameter: step));
        return layout;
    }

    private static ValidatedEntry Field(string label, string text, string message, string hasError, Keyboard keyboard)
    {
        var entry = new ValidatedEntry { Label = label, Placeholder = label, Keyboard = keyboard, EntryStyle = StaticStyle.OutlinedEntryNormal };
        // Text is two-way so typing updates the view model; the message and the error flag flow
        // one-way from it.
        entry.SetBinding(ValidatedEntry.TextProperty, new Binding($"Vm.{text}", BindingMode.TwoWay));
        entry.SetBinding(ValidatedEntry.FeedbackMessageProperty, $"Vm.{message}");
        entry.SetBinding(ValidatedEntry.HasErrorsProperty, $"Vm.{hasError}");
        return entry;
    }
}
