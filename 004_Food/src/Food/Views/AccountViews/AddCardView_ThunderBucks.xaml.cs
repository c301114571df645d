/*
 * Builds a two-step card enrollment form in code: a card number step, then a profile step with
 * address suggestions, terms and a newsletter choice. The bound Step value chooses which step and
 * the scroll hint show, and IsLockInUse disables inputs during locked work.
 */
using Food.Application.Enums;
using Food.Application.ViewModels.Account.ManageCard;
using Food.Components;
using Food.Components.Notifications;
using Food.Definitions.Constants;
using Food.Definitions.Models.Cards;
using Food.Definitions.Models.CanadaPost;
using Food.Pages;
using Food.Resources;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;
using JalbeRa.Controls;
using JalbeRa.Converters;
using JalbeRa.Definitions.Services;
using JalbeRa.Extensions;
using System;
using static JalbeRa.Controls.Transitions;

namespace Food.Views.AccountViews;

public partial class AddCardView_ThunderBucks : CustomContentView
{
    public AddCardView_ThunderBucks()
    {
        InitializeComponent();
        // Paths such as Step and Vm.CardNumber resolve against the view itself.
        BindingContext = this;
        SetUpSteps();
    }

    /// <summary>
    /// The progress ring maps Step to (value + 1) / 2, so an underlying value of 0 shows 0.5 and 1
    /// shows 1.0.
    /// </summary>
    private void InitializeComponent()
    {
        SetValue(CustomContentView.TitleProperty, "");
        SetValue(MasterPageOptions.HasBottomMenuProperty, false);
        BackgroundColor = StaticResource.LightBackgroundColor;
        SetBinding(BindingContextProperty, new Binding { Source = RelativeBindingSource.Self });

        // Header
        var headerImage = new Image
        {
            Margin = new Thickness(0, 0, 0, -16),
            HeightRequest = 197,
            HorizontalOptions = LayoutOptions.Center,
            Source = StaticResource.ImageBackground_ThunderBucks_EllipseCard,
            WidthRequest = 343
        };

        var currentStepSpan = new Span { Style = StaticStyle.Subtitle2 };
        currentStepSpan.SetBinding(Span.TextProperty, new Binding("Step", converter: StaticConverters.Add, converterParameter: "1"));

        var totalStepSpan = new Span { Style = StaticStyle.Subtitle2 };
        totalStepSpan.SetBinding(Span.TextProperty, new Binding("TotalStepIndicator"));

        var stepProgress = new CircleProgressIndicator { HeightRequest = 32, WidthRequest = 32, HorizontalOptions = LayoutOptions.Center };
        stepProgress.SetBinding(CircleProgressIndicator.ProgressProperty, new Binding("Step", converter: CustomConverter.Create<AddThunderBucksCardStepEnum, double>(step => ((int)step + 1) / 2d)));
        Resources["CircleProgressIndicator"] = stepProgress;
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
                    totalStepSpan
                }
            }
        };

        // Step: card number
        var headingLabel = new Label
        {
            Padding = new Thickness(0, 0, 0, 16),
            HorizontalTextAlignment = TextAlignment.Center,
            Style = StaticStyle.H2Label,
            Text = AccountTextResource.AddCard_ThunderBucks_Heading
        };

        var descriptionLabel = new Label
        {
            HorizontalTextAlignment = TextAlignment.Center,
            Style = StaticStyle.BodyMedium,
            Text = AccountTextResource.AddCard_ThunderBucks_Description
        };

        ScanCardButtonFontImageSource = new CustomFontImageSource
        {
            FontFamily = StaticResource.FontCustomIcons,
            Glyph = StaticResource.Glyph_IconCamera,
            Size = 24
        };
        ScanCardButtonFontImageSource.SetValue(CustomFontImageSource.StyleProperty, StaticStyle.MediumPrimaryButtonLightCustomFontImageSource);

        ScanCardButton = new CustomButton
        {
            Margin = new Thickness(0, 24, 0, 0),
            Style = StaticStyle.MediumPrimaryButtonLight,
            Text = AccountTextResource.AddCard_ThunderBucks_ScanButton,
            ImageSource = ScanCardButtonFontImageSource
        };
        ScanCardButton.Clicked += ScanCardButton_Clicked;
        ScanCardButton.SetBinding(VisualElement.InputTransparentProperty, new Binding("IsLockInUse"));

        var orTypeCardLabel = new Label
        {
            Padding = new Thickness(0, 48, 0, 16),
            HorizontalTextAlignment = TextAlignment.Center,
            Style = StaticStyle.Subtitle2,
            Text = AccountTextResource.AddCard_ThunderBucks_OrTypeCard
        };

        CardNumberEntry = new ValidatedEntry
        {
            Margin = new Thickness(40, 0),
        };
        CardNumberEntry.SetValue(ValidatedEntry.EntryBackgroundColorProperty, StaticResource.LightBackgroundColor);
        CardNumberEntry.SetBinding(ValidatedEntry.EntryStyleProperty, new Binding("Vm.CardNumberEntryStyle"));
        CardNumberEntry.SetBinding(ValidatedEntry.FeedbackMessageProperty, new Binding("Vm.CardNumberMessage"));
        CardNumberEntry.SetBinding(ValidatedEntry.HasErrorsProperty, new Binding("Vm.CardNumberHasError"));
        CardNumberEntry.SetBinding(VisualElement.IsEnabledProperty, new Binding("IsLockInUse", converter: StaticConverters.Falsy));
        CardNumberEntry.SetValue(ValidatedEntry.KeyboardProperty, Keyboard.Numeric);
        CardNumberEntry.SetValue(ValidatedEntry.LabelProperty, AccountTextResource.AddCard_CardNumber);
        CardNumberEntry.SetValue(ValidatedEntry.MaskProperty, "X XXXXX XXXXX");
        CardNumberEntry.SetValue(ValidatedEntry.MaskTypeProperty, default(CustomEntry.MaskTypeEnum));
        CardNumberEntry.SetValue(ValidatedEntry.MaxLengthProperty, 13);
        CardNumberEntry.SetValue(ValidatedEntry.PlaceholderProperty, AccountTextResource.AddCard_CardNumber);
        CardNumberEntry.SetValue(ValidatedEntry.ReturnTypeProperty, ReturnType.Next);
        CardNumberEntry.SetBinding(ValidatedEntry.TextProperty, new Binding("Vm.CardNumber", BindingMode.TwoWay));
        CardNumberEntry.TextChanged += NumberEntry_TextChanged;

        var validationErrorLabel = new Label
        {
            Margin = new Thickness(40, 0),
            Style = StaticStyle.LabelAsValidationMessageError
        };
        validationErrorLabel.SetBinding(VisibilityTransition.IsVisibleProperty, new Binding("Vm.ValidationErrorMessage", converter: StaticConverters.Truthy));
        validationErrorLabel.SetBinding(Label.TextProperty, new Binding("Vm.ValidationErrorMessage"));

        SubmitCardNumberButton = new CustomButton
        {
            Text = AccountTextResource.Button_Continue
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
            Color = StaticResource.ButtonContainedLightForegroundColor
        };

        var cardNumberStep = new StackLayout
        {
            Padding = new Thickness(16),
            Spacing = 0,
            Children =
            {
                headingLabel,
                descriptionLabel,
                ScanCardButton,
                orTypeCardLabel,
                CardNumberEntry,
                validationErrorLabel,
                new Grid
                {
                    Margin = new Thickness(40, 24, 40, 0),
                    Children = { SubmitCardNumberButton, CardSubmitActivityIndicator }
                }
            }
        };
        cardNumberStep.SetBinding(VisualElement.IsVisibleProperty, new Binding("Step", converter: StaticConverters.ValueEqual, converterParameter: AddThunderBucksCardStepEnum.CardNumber));

        // Step: profile
        var profileTitleLabel = new Label
        {
            HorizontalTextAlignment = TextAlignment.Center,
            Style = StaticStyle.H2Label,
            Text = AccountTextResource.AddCard_ThunderBucks_Profile_Title
        };

        var profileDescriptionLabel = new Label
        {
            Padding = new Thickness(0, 24, 0, 0),
            HorizontalTextAlignment = TextAlignment.Center,
            Style = StaticStyle.BodyMedium,
            Text = AccountTextResource.AddCard_ThunderBucks_Profile_Description,
            TextColor = StaticResource.GrayTextColor
        };

        var myProfileLabel = new Label
        {
            Padding = new Thickness(0, 46, 0, 16),
            FontSize = 22,
            Style = StaticStyle.H2Label,
            Text = AccountTextResource.AddCard_ThunderBucks_Profile_MyProfile
        };

        AddressLine1Entry = new ValidatedEntry();
        AddressLine1Entry.SetValue(ValidatedEntry.EntryBackgroundColorProperty, StaticResource.LightBackgroundColor);
        AddressLine1Entry.SetBinding(ValidatedEntry.EntryStyleProperty, new Binding("Vm.AddressLine1EntryStyle"));
        AddressLine1Entry.SetBinding(VisualElement.IsEnabledProperty, new Binding("IsLockInUse", converter: StaticConverters.Falsy));
        AddressLine1Entry.SetValue(ValidatedEntry.KeyboardProperty, Keyboard.Text);
        AddressLine1Entry.SetValue(ValidatedEntry.LabelProperty, AccountTextResource.AddCard_ThunderBucks_Profile_Address);
        AddressLine1Entry.SetValue(ValidatedEntry.PlaceholderProperty, AccountTextResource.AddCard_ThunderBucks_Profile_Address);
        AddressLine1Entry.SetValue(ValidatedEntry.ReturnTypeProperty, ReturnType.Next);
        AddressLine1Entry.SetBinding(ValidatedEntry.TextProperty, new Binding("Vm.AddressLine1", BindingMode.TwoWay));
        AddressLine1Entry.TextChanged += AddressLine1Entry_TextChanged;
        AddressLine1Entry.Unfocused += AddressLine1Entry_Unfocused;

        AddressLine2Entry = new ValidatedEntry();
        AddressLine2Entry.SetValue(ValidatedEntry.EntryBackgroundColorProperty, StaticResource.LightBackgroundColor);
        AddressLine2Entry.SetValue(ValidatedEntry.EntryStyleProperty, StaticStyle.OutlinedEntryNormal);
        AddressLine2Entry.SetBinding(VisualElement.IsEnabledProperty, new Binding("IsLockInUse", converter: StaticConverters.Falsy));
        AddressLine2Entry.SetValue(ValidatedEntry.LabelProperty, AccountTextResource.AddCard_ThunderBucks_Profile_Apartment);
        AddressLine2Entry.SetValue(ValidatedEntry.PlaceholderProperty, AccountTextResource.AddCard_ThunderBucks_Profile_Apartment);
        AddressLine2Entry.SetValue(ValidatedEntry.ReturnTypeProperty, ReturnType.Next);
        AddressLine2Entry.SetBinding(ValidatedEntry.TextProperty, new Binding("Vm.AddressLine2", BindingMode.TwoWay));

        CityEntry = new ValidatedEntry();
        CityEntry.SetValue(ValidatedEntry.EntryBackgroundColorProperty, StaticResource.LightBackgroundColor);
        CityEntry.SetBinding(ValidatedEntry.EntryStyleProperty, new Binding("Vm.CityEntryStyle"));
        CityEntry.SetBinding(VisualElement.IsEnabledProperty, new Binding("IsLockInUse", converter: StaticConverters.Falsy));
        CityEntry.SetValue(ValidatedEntry.KeyboardProperty, Keyboard.Text);
        CityEntry.SetValue(ValidatedEntry.LabelProperty, AccountTextResource.AddCard_ThunderBucks_Profile_City);
        CityEntry.SetValue(ValidatedEntry.PlaceholderProperty, AccountTextResource.AddCard_ThunderBucks_Profile_City);
        CityEntry.SetValue(ValidatedEntry.ReturnTypeProperty, ReturnType.Next);
        CityEntry.SetBinding(ValidatedEntry.TextProperty, new Binding("Vm.City", BindingMode.TwoWay));

        PostalCodeEntry = new ValidatedEntry();
        PostalCodeEntry.SetValue(ValidatedEntry.EntryBackgroundColorProperty, StaticResource.LightBackgroundColor);
        PostalCodeEntry.SetBinding(ValidatedEntry.EntryStyleProperty, new Binding("Vm.PostalCodeEntryStyle"));
        PostalCodeEntry.SetBinding(ValidatedEntry.FeedbackMessageProperty, new Binding("Vm.PostalCodeMessage"));
        PostalCodeEntry.SetBinding(ValidatedEntry.HasErrorsProperty, new Binding("Vm.PostalCodeHasError"));
        PostalCodeEntry.SetBinding(VisualElement.IsEnabledProperty, new Binding("IsLockInUse", converter: StaticConverters.Falsy));
        PostalCodeEntry.SetValue(ValidatedEntry.LabelProperty, AccountTextResource.AddCard_MyPostalCode);
        PostalCodeEntry.SetValue(ValidatedEntry.MaskProperty, "XXX XXX");
        PostalCodeEntry.SetValue(ValidatedEntry.MaskTypeProperty, default(CustomEntry.MaskTypeEnum));
        PostalCodeEntry.SetValue(ValidatedEntry.PlaceholderProperty, AccountTextResource.AddCard_MyPostalCode);
        PostalCodeEntry.SetValue(ValidatedEntry.ReturnTypeProperty, ReturnType.Next);
        PostalCodeEntry.SetBinding(ValidatedEntry.TextProperty, new Binding("Vm.PostalCode", BindingMode.TwoWay));

        var provinceLabel = new Label
        {
            Margin = new Thickness(15, 0, 0, 0),
            Style = StaticStyle.FieldLabelNormal,
            Text = AccountTextResource.AddCard_ThunderBucks_Profile_Province,
            TextColor = StaticResource.BlackColor
        };

        ProvincePicker = new CustomPicker
        {
            Title = AccountTextResource.AddCard_ThunderBucks_Profile_Province,
            ItemDisplayBinding = new Binding("DisplayValue")
        };
        ProvincePicker.SetValue(CustomPicker.BackgroundColorProperty, StaticResource.LightBackgroundColor);
        ProvincePicker.SetBinding(Picker.ItemsSourceProperty, new Binding("Vm.ProvinceOptions"));
        ProvincePicker.SetValue(CustomPicker.PaddingLeftProperty, 15d);
        ProvincePicker.SetBinding(Picker.SelectedItemProperty, new Binding("Vm.SelectedProvince", BindingMode.TwoWay));
        ProvincePicker.SetBinding(VisualElement.StyleProperty, new Binding("Vm.ProvincePickerStyle"));

        var provinceErrorIconLabel = new Label
        {
            Padding = new Thickness(8, 0),
            FontFamily = StaticResource.FontCustomIcons,
            FontSize = 24,
            HorizontalOptions = LayoutOptions.End,
            Style = StaticStyle.LabelAsValidationMessageError,
            Text = StaticResource.Glyph_IconError,
            VerticalOptions = LayoutOptions.Center
        };
        provinceErrorIconLabel.SetBinding(VisibilityTransition.IsVisibleProperty, new Binding("Vm.ProvinceValidation.HasErrors"));

        var provinceErrorLabel = new Label
        {
            Style = StaticStyle.LabelAsValidationMessageError
        };
        provinceErrorLabel.SetBinding(VisibilityTransition.IsVisibleProperty, new Binding("Vm.ProvinceValidation.HasErrors"));
        provinceErrorLabel.SetBinding(Label.TextProperty, new Binding("Vm.ProvinceValidation.FeedbackMessage"));

        var provinceLayout = new StackLayout
        {
            Spacing = 8,
            Children =
            {
                provinceLabel,
                new Grid { Children = { ProvincePicker, provinceErrorIconLabel } },
                provinceErrorLabel
            }
        };

        CellPhoneEntry = new ValidatedEntry();
        CellPhoneEntry.SetBinding(ValidatedEntry.AdditionalErrorMessageProperty, new Binding("Vm.PhoneValidation.FeedbackMessage"));
        CellPhoneEntry.SetValue(ValidatedEntry.EntryBackgroundColorProperty, StaticResource.LightBackgroundColor);
        CellPhoneEntry.SetBinding(ValidatedEntry.EntryStyleProperty, new Binding("Vm.MobilePhoneEntryStyle"));
        CellPhoneEntry.SetBinding(VisualElement.IsEnabledProperty, new Binding("IsLockInUse", converter: StaticConverters.Falsy));
        CellPhoneEntry.SetValue(ValidatedEntry.KeyboardProperty, Keyboard.Telephone);
        CellPhoneEntry.SetValue(ValidatedEntry.LabelProperty, AccountTextResource.AddCard_ThunderBucks_Profile_MobilePhone);
        CellPhoneEntry.SetValue(ValidatedEntry.MaskProperty, "XXX XXX-XXXX");
        CellPhoneEntry.SetValue(ValidatedEntry.MaskTypeProperty, default(CustomEntry.MaskTypeEnum));
        CellPhoneEntry.SetValue(ValidatedEntry.PlaceholderProperty, AccountTextResource.AddCard_ThunderBucks_Profile_MobilePhone);
        CellPhoneEntry.SetValue(ValidatedEntry.ReturnTypeProperty, ReturnType.Next);
        CellPhoneEntry.SetBinding(ValidatedEntry.TextProperty, new Binding("Vm.MobilePhone", BindingMode.TwoWay));

        LandlinePhoneEntry = new ValidatedEntry();
        LandlinePhoneEntry.SetValue(ValidatedEntry.EntryBackgroundColorProperty, StaticResource.LightBackgroundColor);
        LandlinePhoneEntry.SetBinding(ValidatedEntry.EntryStyleProperty, new Binding("Vm.LandlinePhoneEntryStyle"));
        LandlinePhoneEntry.SetBinding(VisualElement.IsEnabledProperty, new Binding("IsLockInUse", converter: StaticConverters.Falsy));
        LandlinePhoneEntry.SetValue(ValidatedEntry.KeyboardProperty, Keyboard.Telephone);
        LandlinePhoneEntry.SetValue(ValidatedEntry.LabelProperty, AccountTextResource.AddCard_ThunderBucks_Profile_LandlinePhone);
        LandlinePhoneEntry.SetValue(ValidatedEntry.MaskProperty, "XXX XXX-XXXX");
        LandlinePhoneEntry.SetValue(ValidatedEntry.MaskTypeProperty, default(CustomEntry.MaskTypeEnum));
        LandlinePhoneEntry.SetValue(ValidatedEntry.PlaceholderProperty, AccountTextResource.AddCard_ThunderBucks_Profile_LandlinePhone);
        LandlinePhoneEntry.SetValue(ValidatedEntry.ReturnTypeProperty, ReturnType.Next);
        LandlinePhoneEntry.SetBinding(ValidatedEntry.TextProperty, new Binding("Vm.LandlinePhone", BindingMode.TwoWay));

        var legalTermsLayout = new StackLayout
        {
            Margin = new Thickness(0, 24, 0, 0),
            Spacing = 24,
            Children =
            {
                new Label
                {
                    FontSize = 22,
                    Style = StaticStyle.H1Label,
                    Text = AccountTextResource.AddCard_ThunderBucks_LegalTerms_Title
                },
                new Label
                {
                    Style = StaticStyle.Subtitle2,
                    Text = AccountTextResource.AddCard_ThunderBucks_LegalTerms_Subtitle
                },
                new BoxView
                {
                    BackgroundColor = StaticResource.ActiveLightColor,
                    HeightRequest = 1
                },
                new Label
                {
                    LineHeight = 1.25,
                    Style = StaticStyle.BodySmall,
                    Text = AccountTextResource.AddCard_ThunderBucks_LegalTerms_Terms
                },
                new BoxView
                {
                    BackgroundColor = StaticResource.ActiveLightColor,
                    HeightRequest = 1
                },
                new Label
                {
                    Style = StaticStyle.Subtitle2,
                    Text = AccountTextResource.AddCard_ThunderBucks_LegalTerms_IAttestReadingTerms
                }
            }
        };
        legalTermsLayout.SetBinding(VisualElement.IsVisibleProperty, new Binding("Vm.ShowConsentDetails"));

        var myPreferencesLabel = new Label
        {
            Margin = new Thickness(0, 24, 0, 8),
            FontSize = 22,
            Style = StaticStyle.H1Label,
            Text = AccountTextResource.AddCard_ThunderBucks_MyPreferences
        };

        InscriptionInfoLettreCheckBox = new ValroliaCheckbox();
        InscriptionInfoLettreCheckBox.SetBinding(ValroliaCheckbox.IsCheckedProperty, new Binding("Vm.SubscribeToNewsletter"));

        var newsletterTapGesture = new TapGestureRecognizer();
        newsletterTapGesture.Tapped += SubscribeToNewsletter_Clicked;

        var newsletterLabel = new Label
        {
            Margin = new Thickness(8, 0, 0, 0),
            FontSize = 14,
            Style = StaticStyle.BodySmall,
            Text = AccountTextResource.AddCard_ThunderBucks_IWantToReceiveNewsletter
        };
        newsletterLabel.GestureRecognizers.Add(newsletterTapGesture);

        var preferencesLayout = new StackLayout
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
                        newsletterLabel,
                        new Label
                        {
                            Margin = new Thickness(8, 0, 0, 0),
                            FontSize = 14,
                            Style = StaticStyle.Subtitle2,
                            Text = AccountTextResource.AddCardView_InQuebec
                        },
                        new Label
                        {
                            Margin = new Thickness(8, 0, 0, 0),
                            FontSize = 14,
                            Style = StaticStyle.BodySmall,
                            Text = AccountTextResource.AddCardView_InQuebecAddress
                        },
                        new Label
                        {
                            Margin = new Thickness(8, 0, 0, 0),
                            FontSize = 14,
                            Style = StaticStyle.Subtitle2,
                            Text = AccountTextResource.AddCardView_InOntario
                        },
                        new Label
                        {
                            Margin = new Thickness(8, 0, 0, 0),
                            FontSize = 14,
                            Style = StaticStyle.BodySmall,
                            Text = AccountTextResource.AddCardView_InOntarioAddress
                        },
                        new Label
                        {
                            Margin = new Thickness(8, 0, 0, 0),
                            FontSize = 14,
                            Style = StaticStyle.BodySmall,
                            Text = AccountTextResource.AddCardView_WithdrawConsentAnytime
                        }
                    }
                }
            }
        };

        ConfirmButton = new CustomButton
        {
            Style = StaticStyle.MediumPrimaryButtonLight,
            Text = AccountTextResource.AddCard_ThunderBucks_JoinTheProgram
        };
        ConfirmButton.Clicked += ConfirmButton_Clicked;
        ConfirmButton.SetBinding(VisualElement.InputTransparentProperty, new Binding("IsLockInUse"));
        ConfirmButton.SetBinding(VisualElement.IsEnabledProperty, new Binding("Vm.PostalCodeValidation.HasErrors", converter: StaticConverters.Falsy));

        CardLinkActivityIndicator = new ActivityIndicator
        {
            HeightRequest = 16,
            IsRunning = false,
            IsVisible = false,
            VerticalOptions = LayoutOptions.Center,
            Color = StaticResource.ButtonContainedLightForegroundColor
        };

        var profileLayout = new StackLayout
        {
            Spacing = 16,
            Children =
            {
                profileTitleLabel,
                profileDescriptionLabel,
                myProfileLabel,
                AddressLine1Entry,
                AddressLine2Entry,
                CityEntry,
                PostalCodeEntry,
                provinceLayout,
                CellPhoneEntry,
                LandlinePhoneEntry,
                legalTermsLayout,
                myPreferencesLabel,
                preferencesLayout,
                new Grid
                {
                    Margin = new Thickness(0, 22, 0, 8),
                    Children = { ConfirmButton, CardLinkActivityIndicator }
                }
            }
        };

        AddressCompletionDropdown = new CanadaPostSuggestionsDropdown();
        AddressCompletionDropdown.AddressSelected += AddressCompletion_AddressSelected;
        AddressCompletionDropdown.BeforeOpen += AddressCompletion_BeforeOpen;
        AddressCompletionDropdown.DisplayTextChanged += AddressCompletion_DisplayTextChanged;
        AddressCompletionDropdown.Opened += AddressCompletion_Opened;
        AddressCompletionDropdown.RefinedSearch += AddressCompletion_RefinedSearch;

        Step3 = new Grid
        {
            Padding = new Thickness(24, 16),
            Children = { profileLayout, AddressCompletionDropdown }
        };
        Step3.SetBinding(VisualElement.IsVisibleProperty, new Binding("Step", converter: StaticConverters.ValueEqual, converterParameter: AddThunderBucksCardStepEnum.Profile));

        ScrollView = new CustomScrollView
        {
            Content = new StackLayout
            {
                Spacing = 0,
                Children =
                {
                    headerImage,
                    stepProgress,
                    stepLabel,
                    new Grid { Children = { cardNumberStep, Step3 } }
                }
            }
        };
        ScrollView.SetValue(CustomScrollView.WatchScrollPositionProperty, true);

        // Scroll down hint
        ScrollToBottomButton = new CustomButton
        {
            FontFamily = StaticResource.FontCustomIcons,
            HorizontalOptions = LayoutOptions.End,
            Style = StaticStyle.RoundActionButton,
            Text = StaticResource.Glyph_IconArrowBottom,
            VerticalOptions = LayoutOptions.Center
        };
        ScrollToBottomButton.Clicked += ScrollToBottomButton_Clicked;
        ScrollToBottomButton.SetBinding(VisualElement.InputTransparentProperty, new Binding("IsLockInUse"));

        var scrollHintLayout = new StackLayout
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
                            new GradientStop(Colors.Transparent, 0f),
                            new GradientStop(Colors.Black, 1f)
                        }
                    }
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
                            VerticalOptions = LayoutOptions.Center
                        },
                        ScrollToBottomButton
                    }
                }
            }
        };
        scrollHintLayout.SetValue(VisibilityTransition.DurationProperty, 250u);
        scrollHintLayout.SetValue(VisibilityTransition.TransitionProperty, SlideUp);
        scrollHintLayout.SetBinding(VisibilityTransition.IsVisibleProperty, new MultiBinding
        {
            Converter = StaticConverters.AllTruthy,
            Bindings =
            {
                new Binding("Step", converter: StaticConverters.ValueEqual, converterParameter: AddThunderBucksCardStepEnum.Profile),
                new Binding("IsAtBottom", converter: StaticConverters.Falsy, source: ScrollView)
            }
        });

        Content = new Grid
        {
            Padding = new Thickness(0, 0, 0, 51),
            Children =
            {
                ScrollView,
                scrollHintLayout,
                new NotificationContainer()
            }
        };
    }

    /**********************************************************************/

    private async void SubscribeToNewsletter_Clicked(object sender, TappedEventArgs e)
    {
        // Tapping the newsletter text toggles the checkbox beside it.
        await UseLockAsync(() => Task.FromResult(Vm.SubscribeToNewsletter = !Vm.SubscribeToNewsletter));
    }
}
