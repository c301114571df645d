/*
 * Builds in code a two-step screen for adding a card: a card-number step with a scan button and a
 * masked entry, then a profile step with address, province, phones and newsletter consent. Each
 * binding resolves against the view itself, reading view-model values under "Vm". While
 * "IsLockInUse" is true, entries are disabled and buttons ignore taps. Clicks, text changes and
 * address-suggestion events are routed to the class's handler methods.
 */
using Food.Application.Enums;
using Food.Application.ViewModels;
using Food.Application.ViewModels.Account;
using Food.Application.ViewModels.Account.ManageCard;
using Food.Components;
using Food.Components.Notifications;
using Food.Definitions.Enums;
using Food.Definitions.Models.Cards;
using Food.Pages;
using Food.Resources;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;
using JalbeRa.Controls;
using JalbeRa.Converters;
using Food.Extensions;

namespace Food.Views.AccountViews;

/// <summary>
/// Vue permettant d'intégrer une AirMiles
/// </summary>
public partial class AddCardView_AirMiles : CustomContentView
{
    /// <summary>
    /// Control references are assigned in InitializeComponent, which builds the whole tree in code;
    /// event handlers are wired there, so no field is valid before the constructor runs it.
    /// </summary>
    private CustomScrollView ScrollView;
    private StackLayout Step1;
    private CustomButton ScanCardButton;
    private CustomFontImageSource ScanCardButtonFontImageSource;
    /// <summary>
    /// The mask comes from Vm.CardNumberEntryMask, and input is capped at 14 characters.
    /// </summary>
    private ValidatedEntry CardNumberEntry;
    private CustomButton SubmitCardNumberButton;
    /// <summary>
    /// Starts hidden and stopped, and sits in the same grid cell as the submit button.
    /// </summary>
    private ActivityIndicator CardSubmitActivityIndicator;
    private Grid Step2;
    private ValidatedEntry AddressLine1Entry;
    private ValidatedEntry AddressLine2Entry;
    private ValidatedEntry CityEntry;
    private ValidatedEntry PostalCodeEntry;
    private CustomPicker ProvincePicker;
    private ValidatedEntry CellPhoneEntry;
    private ValidatedEntry LandlinePhoneEntry;
    private ValroliaCheckbox InscriptionInfoLettreCheckBox;
    /// <summary>
    /// Enabled only while all seven bound validation HasErrors values are falsy.
    /// </summary>
    private CustomButton ConfirmButton;
    private ActivityIndicator CardLinkActivityIndicator;
    /// <summary>
    /// Added last to Step2's grid, so its dropdown overlays the profile form.
    /// </summary>
    private CanadaPostSuggestionsDropdown AddressCompletion;
    private CustomButton ScrollToBottomButton;


    /// <summary>
    /// Step1 and Step2 share one grid cell and show only while Step equals their enum value. The
    /// scroll-down bar appears only on the profile step when not at the bottom.
    /// </summary>
    private void InitializeComponent()
    {
        Binding NotLocked() => new Binding("IsLockInUse", converter: StaticConverters.Falsy);
        // The server's answer to the card number or to the link, shown on the step the user is sent back to.
        Label ValidationErrorLabel()
        {
            var label = new Label { Style = StaticStyle.LabelAsValidationMessageError };
            label.SetBinding(VisibilityTransition.IsVisibleProperty, new Binding("Vm.ValidationErrorMessage", converter: StaticConverters.Truthy));
            label.SetBinding(Label.TextProperty, new Binding("Vm.ValidationErrorMessage"));
            return label;
        }
        Label LegalLabel(Style style, string text) => new Label
        {
            Margin = new Thickness(8, 0, 0, 0),
            FontSize = 14,
            Style = style,
            Text = text,
        };

        SetValue(CustomContentView.TitleProperty, "");
        SetValue(MasterPageOptions.HasBottomMenuProperty, false);
        BackgroundColor = StaticResource.LightBackgroundColor;
        SetBinding(BindingContextProperty, new Binding(".", source: RelativeBindingSource.Self));

        // En-tête
        var cardImage = new Image
        {
            Margin = new Thickness(0, 0, 0, -16),
            HeightRequest = 197,
            HorizontalOptions = LayoutOptions.Center,
            Source = StaticResource.ImageBackground_AirMiles_Ellipse_Card,
            WidthRequest = 343,
        };

        var currentStepSpan = new Span { Style = StaticStyle.Subtitle2 };
        currentStepSpan.SetBinding(Span.TextProperty, new Binding("Step", converter: StaticConverters.Add, converterParameter: "1"));

        var stepLabel = new Label
        {
            HorizontalTextAlignment = TextAlignment.Center,
            Style = StaticStyle.Subtitle2,
            FormattedText = new FormattedString
            {
                Spans =
                {
                    new Span { Style = StaticStyle.Subtitle2, Text = AccountTextResource.AddCard_Step },
                    new Span { Style = StaticStyle.Subtitle2, Text = " " },
                    currentStepSpan,
                    new Span { Style = StaticStyle.Subtitle2, Text = "/2" },
                }
            }
        };

        // Étape 1 : numéro de carte
        ScanCardButtonFontImageSource = new CustomFontImageSource
        {
            FontFamily = StaticResource.FontCustomIcons,
            Glyph = StaticResource.Glyph_IconCamera,
            Size = 24,
        };
        ScanCardButtonFontImageSource.SetValue(CustomFontImageSource.StyleProperty, StaticStyle.MediumPrimaryButtonLightCustomFontImageSource);

        ScanCardButton = new CustomButton
        {
            Margin = new Thickness(0, 22, 0, 0),
            Style = StaticStyle.MediumPrimaryButtonLight,
            Text = AccountTextResource.AddCard_AirMiles_ScanYourCard,
            ImageSource = ScanCardButtonFontImageSource,
        };
        ScanCardButton.Clicked += ScanCardButton_Clicked;
        ScanCardButton.SetBinding(VisualElement.InputTransparentProperty, new Binding("IsLockInUse"));

        CardNumberEntry = new ValidatedEntry
        {
            VerticalOptions = LayoutOptions.FillAndExpand,
        };
        CardNumberEntry.SetValue(ValidatedEntry.EntryBackgroundColorProperty, StaticResource.LightBackgroundColor);
        CardNumberEntry.SetBinding(ValidatedEntry.EntryStyleProperty, new Binding("Vm.CardNumberEntryStyle"));
        CardNumberEntry.SetBinding(ValidatedEntry.FeedbackMessageProperty, new Binding("Vm.CardNumberMessage"));
        CardNumberEntry.SetBinding(ValidatedEntry.HasErrorsProperty, new Binding("Vm.CardNumberHasError"));
        CardNumberEntry.SetBinding(VisualElement.IsEnabledProperty, NotLocked());
        CardNumberEntry.SetValue(ValidatedEntry.IsSpellcheckEnabledProperty, false);
        CardNumberEntry.SetValue(ValidatedEntry.KeyboardProperty, Keyboard.Numeric);
        CardNumberEntry.SetValue(ValidatedEntry.LabelProperty, AccountTextResource.AddCard_CardNumber);
        CardNumberEntry.SetBinding(ValidatedEntry.MaskProperty, new Binding("Vm.CardNumberEntryMask"));
        CardNumberEntry.SetValue(ValidatedEntry.MaskTypeProperty, CustomEntry.MaskTypeEnum.Default);
        CardNumberEntry.SetValue(ValidatedEntry.MaxLengthProperty, 14);
        CardNumberEntry.SetValue(ValidatedEntry.PlaceholderProperty, AccountTextResource.AddCard_CardNumber);
        CardNumberEntry.SetValue(ValidatedEntry.ReturnTypeProperty, ReturnType.Next);
        CardNumberEntry.SetBinding(ValidatedEntry.TextProperty, new Binding("Vm.CardNumber", BindingMode.TwoWay));
        CardNumberEntry.TextChanged += NumberEntry_TextChanged;

        SubmitCardNumberButton = new CustomButton
        {
            Text = AccountTextResource.Button_Continue,
        };
        SubmitCardNumberButton.Clicked += SubmitCardNumberButton_Clicked;
        SubmitCardNumberButton.SetBinding(VisualElement.InputTransparentProperty, new Binding("IsLockInUse"));
        SubmitCardNumberButton.SetBinding(VisualElement.IsEnabledProperty, new Binding("Vm.CardNumberHasError", converter: StaticConverters.Falsy));
        SubmitCardNumberButton.SetBinding(VisualElement.StyleProperty, new Binding("Vm.CardConfirmationButtonStyle"));

        CardSubmitActivityIndicator = new ActivityIndicator
        {
            HeightRequest = 16,
            IsRunning = false,
            IsVisible = false,
            VerticalOptions = LayoutOptions.Center,
            Color = StaticResource.BlackColor,
        };

        Step1 = new StackLayout
        {
            Padding = new Thickness(16),
            Spacing = 0,
            Children =
            {
                new StackLayout
                {
                    Spacing = 16,
                    Children =
                    {
                        new Label
                        {
                            HorizontalTextAlignment = TextAlignment.Center,
                            Style = StaticStyle.H2Label,
                            Text = AccountTextResource.AddCard_AirMiles_Heading,
                        },
                        new Label
                        {
                            FontFamily = "FontRoboto500",
                            HorizontalTextAlignment = TextAlignment.Center,
                            Style = StaticStyle.FieldLabelNormal,
                            Text = AccountTextResource.AddCard_AirMiles_Description,
                        },
                    }
                },
                ScanCardButton,
                new StackLayout
                {
                    Margin = new Thickness(40, 48, 40, 0),
                    Children =
                    {
                        new Label
                        {
                            Padding = new Thickness(0, 0, 0, 22),
                            HorizontalTextAlignment = TextAlignment.Center,
                            Style = StaticStyle.Subtitle2,
                            Text = AccountTextResource.AddCard_AirMiles_OrTypeCard,
                        },
                        CardNumberEntry,
                        ValidationErrorLabel(),
                        new Grid
                        {
                            Margin = new Thickness(0, 16, 0, 8),
                            Children = { SubmitCardNumberButton, CardSubmitActivityIndicator }
                        },
                    }
                },
            }
        };
        Step1.SetBinding(VisualElement.IsVisibleProperty, new Binding("Step", converter: StaticConverters.ValueEqual, converterParameter: AddAirMilesCardStepEnum.CardNumber));

        // Étape 2 : profil
        AddressLine1Entry = new ValidatedEntry();
        AddressLine1Entry.SetValue(ValidatedEntry.EntryBackgroundColorProperty, StaticResource.LightBackgroundColor);
        AddressLine1Entry.SetValue(ValidatedEntry.EntryStyleProperty, StaticStyle.OutlinedEntryNormal);
        AddressLine1Entry.SetBinding(VisualElement.IsEnabledProperty, NotLocked());
        AddressLine1Entry.SetValue(ValidatedEntry.KeyboardProperty, Keyboard.Text);
        AddressLine1Entry.SetValue(ValidatedEntry.LabelProperty, AccountTextResource.AddCard_AirMiles_Profile_Address);
        AddressLine1Entry.SetValue(ValidatedEntry.PlaceholderProperty, AccountTextResource.AddCard_AirMiles_Profile_Address);
        AddressLine1Entry.SetValue(ValidatedEntry.ReturnTypeProperty, ReturnType.Next);
        AddressLine1Entry.SetBinding(ValidatedEntry.TextProperty, new Binding("Vm.AddressLine1", BindingMode.TwoWay));
        AddressLine1Entry.TextChanged += AddressLine1Entry_TextChanged;
        AddressLine1Entry.Unfocused += AddressLine1Entry_Unfocused;

        AddressLine2Entry = new ValidatedEntry();
        AddressLine2Entry.SetValue(ValidatedEntry.EntryBackgroundColorProperty, StaticResource.LightBackgroundColor);
        AddressLine2Entry.SetValue(ValidatedEntry.EntryStyleProperty, StaticStyle.OutlinedEntryNormal);
        AddressLine2Entry.SetBinding(VisualElement.IsEnabledProperty, NotLocked());
        AddressLine2Entry.SetValue(ValidatedEntry.LabelProperty, AccountTextResource.AddCard_AirMiles_Profile_Apartment);
        AddressLine2Entry.SetValue(ValidatedEntry.PlaceholderProperty, AccountTextResource.AddCard_AirMiles_Profile_Apartment);
        AddressLine2Entry.SetValue(ValidatedEntry.ReturnTypeProperty, ReturnType.Next);
        AddressLine2Entry.SetBinding(ValidatedEntry.TextProperty, new Binding("Vm.AddressLine2", BindingMode.TwoWay));

        CityEntry = new ValidatedEntry();
        CityEntry.SetValue(ValidatedEntry.EntryBackgroundColorProperty, StaticResource.LightBackgroundColor);
        CityEntry.SetValue(ValidatedEntry.EntryStyleProperty, StaticStyle.OutlinedEntryNormal);
        CityEntry.SetBinding(VisualElement.IsEnabledProperty, NotLocked());
        CityEntry.SetValue(ValidatedEntry.KeyboardProperty, Keyboard.Text);
        CityEntry.SetValue(ValidatedEntry.PlaceholderProperty, AccountTextResource.AddCard_AirMiles_Profile_City);
        CityEntry.SetValue(ValidatedEntry.ReturnTypeProperty, ReturnType.Next);
        CityEntry.SetBinding(ValidatedEntry.TextProperty, new Binding("Vm.City", BindingMode.TwoWay));

        PostalCodeEntry = new ValidatedEntry();
        PostalCodeEntry.SetValue(ValidatedEntry.EntryBackgroundColorProperty, StaticResource.LightBackgroundColor);
        PostalCodeEntry.SetBinding(ValidatedEntry.EntryStyleProperty, new Binding("Vm.PostalCodeEntryStyle"));
        PostalCodeEntry.SetBinding(ValidatedEntry.FeedbackMessageProperty, new Binding("Vm.PostalCodeMessage"));
        PostalCodeEntry.SetBinding(ValidatedEntry.HasErrorsProperty, new Binding("Vm.PostalCodeHasError"));
        PostalCodeEntry.SetBinding(VisualElement.IsEnabledProperty, NotLocked());
        PostalCodeEntry.SetValue(ValidatedEntry.LabelProperty, AccountTextResource.AddCard_MyPostalCode);
        PostalCodeEntry.SetValue(ValidatedEntry.MaskProperty, "XXX XXX");
        PostalCodeEntry.SetValue(ValidatedEntry.MaskTypeProperty, CustomEntry.MaskTypeEnum.Default);
        PostalCodeEntry.SetValue(ValidatedEntry.PlaceholderProperty, AccountTextResource.AddCard_MyPostalCode);
        PostalCodeEntry.SetValue(ValidatedEntry.ReturnTypeProperty, ReturnType.Next);
        PostalCodeEntry.SetBinding(ValidatedEntry.TextProperty, new Binding("Vm.PostalCode", BindingMode.TwoWay));

        ProvincePicker = new CustomPicker
        {
            Title = AccountTextResource.AddCard_AirMiles_Profile_Province,
            ItemDisplayBinding = new Binding("DisplayValue"),
        };
        ProvincePicker.SetValue(CustomPicker.BackgroundColorProperty, StaticResource.LightBackgroundColor);
        ProvincePicker.SetBinding(Picker.ItemsSourceProperty, new Binding("Vm.ProvinceOptions"));
        ProvincePicker.SetValue(CustomPicker.PaddingLeftProperty, 15d);
        ProvincePicker.SetBinding(Picker.SelectedItemProperty, new Binding("Vm.SelectedProvince", BindingMode.TwoWay));
        ProvincePicker.SetBinding(VisualElement.StyleProperty, new Binding("Vm.ProvincePickerStyle"));

        var provinceErrorIcon = new Label
        {
            Padding = new Thickness(8, 0),
            FontFamily = StaticResource.FontCustomIcons,
            FontSize = 24,
            HorizontalOptions = LayoutOptions.End,
            Style = StaticStyle.LabelAsValidationMessageError,
            Text = StaticResource.Glyph_IconError,
            VerticalOptions = LayoutOptions.Center,
        };
        provinceErrorIcon.SetBinding(VisibilityTransition.IsVisibleProperty, new Binding("Vm.ProvinceValidation.HasErrors"));

        var provinceErrorMessage = new Label
        {
            Style = StaticStyle.LabelAsValidationMessageError,
        };
        provinceErrorMessage.SetBinding(VisibilityTransition.IsVisibleProperty, new Binding("Vm.ProvinceValidation.HasErrors"));
        provinceErrorMessage.SetBinding(Label.TextProperty, new Binding("Vm.ProvinceValidation.FeedbackMessage"));

        CellPhoneEntry = new ValidatedEntry();
        CellPhoneEntry.SetValue(ValidatedEntry.EntryBackgroundColorProperty, StaticResource.LightBackgroundColor);
        CellPhoneEntry.SetValue(ValidatedEntry.EntryStyleProperty, StaticStyle.OutlinedEntryNormal);
        CellPhoneEntry.SetBinding(VisualElement.IsEnabledProperty, NotLocked());
        CellPhoneEntry.SetValue(ValidatedEntry.KeyboardProperty, Keyboard.Telephone);
        CellPhoneEntry.SetValue(ValidatedEntry.LabelProperty, AccountTextResource.AddCard_AirMiles_Profile_MobilePhone);
        CellPhoneEntry.SetValue(ValidatedEntry.MaskProperty, "XXX XXX-XXXX");
        CellPhoneEntry.SetValue(ValidatedEntry.MaskTypeProperty, CustomEntry.MaskTypeEnum.Default);
        CellPhoneEntry.SetValue(ValidatedEntry.PlaceholderProperty, AccountTextResource.AddCard_AirMiles_Profile_MobilePhone);
        CellPhoneEntry.SetValue(ValidatedEntry.ReturnTypeProperty, ReturnType.Next);
        CellPhoneEntry.SetBinding(ValidatedEntry.TextProperty, new Binding("Vm.MobilePhone", BindingMode.TwoWay));

        LandlinePhoneEntry = new ValidatedEntry();
        LandlinePhoneEntry.SetValue(ValidatedEntry.EntryBackgroundColorProperty, StaticResource.LightBackgroundColor);
        LandlinePhoneEntry.SetValue(ValidatedEntry.EntryStyleProperty, StaticStyle.OutlinedEntryNormal);
        LandlinePhoneEntry.SetBinding(VisualElement.IsEnabledProperty, NotLocked());
        LandlinePhoneEntry.SetValue(ValidatedEntry.KeyboardProperty, Keyboard.Telephone);
        LandlinePhoneEntry.SetValue(ValidatedEntry.LabelProperty, AccountTextResource.AddCard_AirMiles_Profile_LandlinePhone);
        LandlinePhoneEntry.SetValue(ValidatedEntry.MaskProperty, "XXX XXX-XXXX");
        LandlinePhoneEntry.SetValue(ValidatedEntry.MaskTypeProperty, CustomEntry.MaskTypeEnum.Default);
        LandlinePhoneEntry.SetValue(ValidatedEntry.PlaceholderProperty, AccountTextResource.AddCard_AirMiles_Profile_LandlinePhone);
        LandlinePhoneEntry.SetValue(ValidatedEntry.ReturnTypeProperty, ReturnType.Next);
        LandlinePhoneEntry.SetBinding(ValidatedEntry.TextProperty, new Binding("Vm.LandlinePhone", BindingMode.TwoWay));

        InscriptionInfoLettreCheckBox = new ValroliaCheckbox();
        InscriptionInfoLettreCheckBox.SetBinding(ValroliaCheckbox.IsCheckedProperty, new Binding("Vm.SubscribeToNewsletter"));

        var termsLabel = LegalLabel(StaticStyle.BodySmall, AccountTextResource.AddCard_AirMiles_LegalTerms_Terms);
        var termsTap = new TapGestureRecognizer();
        termsTap.Tapped += SubscribeToNewsletter_Clicked;
        termsLabel.GestureRecognizers.Add(termsTap);

        var validationErrorLabel = ValidationErrorLabel();

        ConfirmButton = new CustomButton
        {
            Style = StaticStyle.MediumPrimaryButtonLight,
            Text = AccountTextResource.AddCard_AirMiles_JoinTheProgram,
        };
        ConfirmButton.Clicked += ConfirmButton_Clicked;
        ConfirmButton.SetBinding(VisualElement.InputTransparentProperty, new Binding("IsLockInUse"));
        ConfirmButton.SetBinding(VisualElement.IsEnabledProperty, new MultiBinding
        {
            Converter = StaticConverters.AllFalsy,
            Bindings =
            {
                new Binding("Vm.AddressLine1Validation.HasErrors"),
                new Binding("Vm.CityValidation.HasErrors"),
                new Binding("Vm.PostalCodeValidation.HasErrors"),
                new Binding("Vm.ProvinceValidation.HasErrors"),
                new Binding("Vm.MobilePhoneValidation.HasErrors"),
                new Binding("Vm.LandlinePhoneValidation.HasErrors"),
                new Binding("Vm.PhoneValidation.HasErrors"),
            }
        });

        CardLinkActivityIndicator = new ActivityIndicator
        {
            HeightRequest = 16,
            IsRunning = false,
            IsVisible = false,
            VerticalOptions = LayoutOptions.Center,
            Color = StaticResource.ButtonContainedLightForegroundColor,
        };

        AddressCompletion = new CanadaPostSuggestionsDropdown();
        AddressCompletion.AddressSelected += AddressCompletion_AddressSelected;
        AddressCompletion.BeforeOpen += AddressCompletion_BeforeOpen;
        AddressCompletion.DisplayTextChanged += AddressCompletion_DisplayTextChanged;
        AddressCompletion.Opened += AddressCompletion_Opened;
        AddressCompletion.RefinedSearch += AddressCompletion_RefinedSearch;

        Step2 = new Grid
        {
            Padding = new Thickness(24, 0, 24, 16),
            Children =
            {
                new StackLayout
                {
                    Children =
                    {
                        new StackLayout
                        {
                            Spacing = 16,
                            Children =
                            {
                                new Label
                                {
                                    HorizontalTextAlignment = TextAlignment.Center,
                                    Style = StaticStyle.H2Label,
                                    Text = AccountTextResource.AddCard_AirMiles_Profile_Title,
                                },
                                new Label
                                {
                                    HorizontalTextAlignment = TextAlignment.Center,
                                    Style = StaticStyle.BodyMedium,
                                    Text = AccountTextResource.AddCard_AirMiles_Profile_Description,
                                    TextColor = StaticResource.GrayTextColor,
                                },
                                new Label
                                {
                                    Padding = new Thickness(0, 46, 0, 0),
                                    FontSize = 22,
                                    Style = StaticStyle.H2Label,
                                    Text = AccountTextResource.AddCard_AirMiles_Profile_MyProfile,
                                },
                                AddressLine1Entry,
                                AddressLine2Entry,
                                CityEntry,
                                PostalCodeEntry,
                                new StackLayout
                                {
                                    Spacing = 8,
                                    Children =
                                    {
                                        new Label
                                        {
                                            Margin = new Thickness(15, 0, 0, 0),
                                            Style = StaticStyle.FieldLabelNormal,
                                            Text = AccountTextResource.AddCard_AirMiles_Profile_Province,
                                            TextColor = StaticResource.BlackColor,
                                        },
                                        new Grid
                                        {
                                            Children = { ProvincePicker, provinceErrorIcon }
                                        },
                                        provinceErrorMessage,
                                    }
                                },
                                CellPhoneEntry,
                                LandlinePhoneEntry,
                                new Label
                                {
                                    Margin = new Thickness(0, 24, 0, 8),
                                    FontSize = 22,
                                    Style = StaticStyle.H1Label,
                                    Text = AccountTextResource.AddCard_AirMiles_MyPreferences,
                                },
                                new StackLayout
                                {
                                    Orientation = StackOrientation.Horizontal,
                                    Spacing = 0,
                                    Children =
                                    {
                                        InscriptionInfoLettreCheckBox,
                                        new StackLayout
                                        {
                                            Orientation = StackOrientation.Vertical,
                                            Spacing = 6,
                                            Children =
                                            {
                                                termsLabel,
                                                LegalLabel(StaticStyle.Subtitle2, AccountTextResource.AddCardView_InQuebec),
                                                LegalLabel(StaticStyle.BodySmall, AccountTextResource.AddCardView_InQuebecAddress),
                                                LegalLabel(StaticStyle.Subtitle2, AccountTextResource.AddCardView_InOntario),
                                                LegalLabel(StaticStyle.BodySmall, AccountTextResource.AddCardView_InOntarioAddress),
                                                LegalLabel(StaticStyle.BodySmall, AccountTextResource.AddCardView_WithdrawConsentAnytime),
                                            }
                                        },
                                    }
                                },
                                validationErrorLabel,
                                new Grid
                                {
                                    Margin = new Thickness(0, 22, 0, 8),
                                    Children = { ConfirmButton, CardLinkActivityIndicator }
                                },
                            }
                        }
                    }
                },
                AddressCompletion,
            }
        };
        Step2.SetBinding(VisualElement.IsVisibleProperty, new Binding("Step", converter: StaticConverters.ValueEqual, converterParameter: AddAirMilesCardStepEnum.Profile));

        ScrollView = new CustomScrollView
        {
            Content = new StackLayout
            {
                Spacing = 0,
                Children =
                {
                    cardImage,
                    stepLabel,
                    new Grid
                    {
                        Children = { Step1, Step2 }
                    },
                }
            }
        };
        ScrollView.SetValue(CustomScrollView.WatchScrollPositionProperty, true);

        // Invitation à défiler vers le bas
        ScrollToBottomButton = new CustomButton
        {
            FontFamily = StaticResource.FontCustomIcons,
            HorizontalOptions = LayoutOptions.End,
            Style = StaticStyle.RoundActionButton,
            Text = StaticResource.Glyph_IconArrowBottom,
            VerticalOptions = LayoutOptions.Center,
        };
        ScrollToBottomButton.Clicked += ScrollToBottomButton_Clicked;
        ScrollToBottomButton.SetBinding(VisualElement.InputTransparentProperty, new Binding("IsLockInUse"));

        var scrollDownBar = new StackLayout
        {
            CascadeInputTransparent = false,
            InputTransparent = true,
            IsClippedToBounds = true,
            Spacing = 0,
            VerticalOptions = LayoutOptions.End,
            Children =
            {
                new BoxView
                {
                    HeightRequest = 24,
                    Opacity = 0.2,
                    Background = new LinearGradientBrush
                    {
                        StartPoint = new Point(0, 0),
                        EndPoint = new Point(0, 1),
                        GradientStops = new GradientStopCollection
                        {
                            new GradientStop { Offset = 0f, Color = Colors.Transparent },
                            new GradientStop { Offset = 1f, Color = Colors.Black },
                        }
                    },
                },
                new StackLayout
                {
                    Padding = new Thickness(24, 19, 24, 18),
                    BackgroundColor = StaticResource.WhiteColor,
                    Orientation = StackOrientation.Horizontal,
                    Spacing = 24,
                    VerticalOptions = LayoutOptions.End,
                    Children =
                    {
                        new Label
                        {
                            HorizontalOptions = LayoutOptions.CenterAndExpand,
                            HorizontalTextAlignment = TextAlignment.Center,
                            Style = StaticStyle.Subtitle2,
                            Text = AccountTextResource.AddCard_ScrollDown,
                            VerticalOptions = LayoutOptions.Center,
                        },
                        ScrollToBottomButton,
                    }
                },
            }
        };
        scrollDownBar.SetValue(VisibilityTransition.DurationProperty, 250u);
        scrollDownBar.SetValue(VisibilityTransition.TransitionProperty, Transitions.SlideUp);
        scrollDownBar.SetBinding(VisibilityTransition.IsVisibleProperty, new MultiBinding
        {
            Converter = StaticConverters.AllTruthy,
            Bindings =
            {
                new Binding("Step", converter: StaticConverters.ValueEqual, converterParameter: AddAirMilesCardStepEnum.Profile),
                new Binding("IsAtBottom", converter: StaticConverters.Falsy, source: ScrollView),
            }
        });

        Content = new Grid
        {
            Padding = new Thickness(0, 0, 0, 51),
            Children =
            {
                ScrollView,
                scrollDownBar,
                new NotificationContainer(),
            }
        };
    }
}
