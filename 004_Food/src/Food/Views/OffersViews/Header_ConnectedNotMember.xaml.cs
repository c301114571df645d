/*
 * Builds the offers header for a signed-in user in code, stacking greeting panels, search, aisle
 * buttons, dynamic aisles and a cart indicator; bindings on WasMember, StoreType and EnableEcomm
 * decide which parts show.
 */
using Food.Components;
using Food.Components.Notifications.DeliveryNotifications;
using Food.Definitions.Enums;
using Food.Resources;
using Food.Views.OffersViews.Headers;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using JalbeRa;
using JalbeRa.Controls;
using JalbeRa.Converters;

namespace Food.Views.OffersViews;

public partial class Header_ConnectedNotMember : CustomContentView, IHeader
{
    private Image BackgroundImage;
    private CustomButton GoToAccountButton;
    private SearchBar SearchBox;
    private MyCardAisleButton_AddCard MyCardAisleButton;
    private AisleButton_IxviNiaRewards RewardsButton;
    private CartIndicatorStandalone CartIndicator;

    #region Special

    public Header_ConnectedNotMember()
    {
        InitializeComponent();
    }

    #endregion

    #region Layout

    /// <summary>
    /// The root grid binds its context to this view, so every binding path resolves against the
    /// header's own properties.
    /// </summary>
    private void InitializeComponent()
    {
        BackgroundColor = StaticResource.OffersViewBackgroundColor;

        // Former members
        BackgroundImage = new Image
        {
            Margin = new Thickness(0, -22, 0, 0),
            InputTransparent = true,
            Style = StaticStyle.NotMemberWasMemberBackgroundStyle,
            VerticalOptions = LayoutOptions.Start
        };

        GoToAccountButton = new CustomButton
        {
            Margin = new Thickness(8, 0),
            CornerRadius = 8,
            HorizontalOptions = LayoutOptions.Fill,
            Style = StaticStyle.TransparentButton,
            VerticalOptions = LayoutOptions.Fill
        };
        GoToAccountButton.Clicked += GoToAccountButton_Clicked;
        GoToAccountButton.SetBinding(VisualElement.InputTransparentProperty, "IsLockInUse");

        var memberGreetingLabel = new Label
        {
            AutomationId = "Greeting_FirstName",
            LineBreakMode = LineBreakMode.TailTruncation,
            MaxLines = 1,
            Style = StaticStyle.H4Label,
            TextColor = StaticResource.WhiteColor
        };
        memberGreetingLabel.SetBinding(Label.TextProperty, "Greeting");

        var memberGreetingStack = new StackLayout
        {
            Padding = new Thickness(16, 16, 0, 0),
            HorizontalOptions = LayoutOptions.StartAndExpand,
            InputTransparent = true,
            Spacing = 8,
            VerticalOptions = LayoutOptions.Start,
            Children = { memberGreetingLabel, new HeaderPointsAndRewards_Dortevik() }
        };

        var accountGrid = new Grid
        {
            HorizontalOptions = LayoutOptions.Start,
            VerticalOptions = LayoutOptions.Start,
            WidthRequest = 290,
            Children = { GoToAccountButton, memberGreetingStack }
        };

        var wasMemberGrid = new Grid
        {
            Style = StaticStyle.DortevikHeaderGridStyle,
            Children = { BackgroundImage, accountGrid }
        };
        wasMemberGrid.SetBinding(VisualElement.IsVisibleProperty, "UserCache.User.WasMember");

        // Never members
        var notMemberBackground = new Image
        {
            InputTransparent = true,
            Style = StaticStyle.NotMemberBackgroundStyle
        };

        var firstStoreGreetingLabel = new Label
        {
            FontSize = 18,
            HorizontalOptions = LayoutOptions.Fill,
            LineBreakMode = LineBreakMode.TailTruncation,
            MaxLines = 1,
            Style = StaticStyle.H4Label,
            TextColor = StaticResource.WhiteColor
        };
        firstStoreGreetingLabel.SetBinding(Label.TextProperty, "Greeting");

        var firstStoreStack = new StackLayout
        {
            Padding = new Thickness(16, 0),
            Spacing = 8,
            VerticalOptions = LayoutOptions.Start,
            Children =
            {
                new Image
                {
                    Aspect = Aspect.AspectFit,
                    HorizontalOptions = LayoutOptions.Start,
                    Source = StaticResource.Logo_ValroliaWhite,
                    Style = StaticStyle.HeaderLogoStyle,
                    VerticalOptions = LayoutOptions.Start
                },
                firstStoreGreetingLabel
            }
        };
        firstStoreStack.SetBinding(VisualElement.IsVisibleProperty,
            new Binding("StoreType", converter: StaticConverters.ValueEqual, converterParameter: FoodStoreEnum.ValroliaOntario));

        var notMemberGreetingLabel = new Label
        {
            Padding = new Thickness(16, 0),
            HorizontalOptions = LayoutOptions.Fill,
            LineBreakMode = LineBreakMode.TailTruncation,
            LineHeight = 1.3,
            MaxLines = 2,
            Style = StaticStyle.H4Label,
            TextColor = StaticResource.WhiteColor,
            WidthRequest = 245
        };
        notMemberGreetingLabel.SetBinding(VisualElement.IsVisibleProperty,
            new Binding("UserCache.User.WasMember", converter: StaticConverters.Falsy));
        notMemberGreetingLabel.SetBinding(Label.TextProperty, "Greeting");

        var wasMemberGreetingLabel = new Label
        {
            LineBreakMode = LineBreakMode.TailTruncation,
            MaxLines = 1,
            Style = StaticStyle.H4Label,
            TextColor = StaticResource.WhiteColor
        };
        wasMemberGreetingLabel.SetBinding(Label.TextProperty, "Greeting");

        var wasMemberGreetingStack = new StackLayout
        {
            Padding = new Thickness(16, 0, 0, 0),
            InputTransparent = true,
            Spacing = 0,
            VerticalOptions = LayoutOptions.Start,
            Children = { wasMemberGreetingLabel, new HeaderPointsAndRewards_Dortevik() }
        };
        wasMemberGreetingStack.SetBinding(VisualElement.IsVisibleProperty, "UserCache.User.WasMember");

        var appGreetingGrid = new Grid
        {
            HorizontalOptions = LayoutOptions.Start,
            Children = { notMemberGreetingLabel, wasMemberGreetingStack }
        };
        appGreetingGrid.SetBinding(VisualElement.IsVisibleProperty, "AppContext.IsValroliaApp");

        var secondStoreGreetingLabel = new Label
        {
            FontSize = 18,
            HorizontalOptions = LayoutOptions.Fill,
            LineBreakMode = LineBreakMode.TailTruncation,
            MaxLines = 1,
            Style = StaticStyle.H4Label,
            TextColor = StaticResource.WhiteColor
        };
        secondStoreGreetingLabel.SetBinding(Label.TextProperty, "Greeting");

        var secondStoreStack = new StackLayout
        {
            Padding = new Thickness(16, 0),
            Spacing = 8,
            VerticalOptions = LayoutOptions.Start,
            Children =
            {
                new Image
                {
                    Aspect = Aspect.AspectFit,
                    HorizontalOptions = LayoutOptions.Start,
                    Margin = new Thickness(-5, 0, 0, 0),
                    Source = StaticResource.Logo_ValroliaWhite,
                    Style = StaticStyle.HeaderLogoStyle,
                    VerticalOptions = LayoutOptions.Start
                },
                secondStoreGreetingLabel
            }
        };
        secondStoreStack.SetBinding(VisualElement.IsVisibleProperty,
            new Binding("StoreType", converter: StaticConverters.ValueEqual, converterParameter: FoodStoreEnum.ValroliaQuebec));

        var notMemberGrid = new Grid
        {
            HorizontalOptions = LayoutOptions.Fill,
            Style = StaticStyle.HeaderGridStyle,
            Children = { notMemberBackground, firstStoreStack, appGreetingGrid, secondStoreStack }
        };
        notMemberGrid.SetBinding(VisualElement.IsVisibleProperty,
            new Binding("UserCache.User.WasMember", converter: StaticConverters.Falsy));

        // Search
        SearchBox = new SearchBar();
        SearchBox.SetBinding(VisualElement.InputTransparentProperty, "IsLockInUse");
        SearchBox.SetBinding(VisualElement.IsVisibleProperty, "EnvConfigs.EnableEcomm");

        // Aisle buttons
        this.MyCardAisleButton = new MyCardAisleButton_AddCard();

        var couponsButton = new MyCouponsAisleButton();
        couponsButton.Clicked += MyCouponsAisleButton_Clicked;

        RewardsButton = new AisleButton_IxviNiaRewards();
        RewardsButton.Clicked += AisleButton_IxviNiaRewards_Clicked;

        var rewardsButtonVisibility = new MultiBinding { Converter = StaticConverters.AllTruthy };
        rewardsButtonVisibility.Bindings.Add(new Binding("FormattedAmount", converter: StaticConverters.Truthy, source: RelativeBindingSource.Self));
        rewardsButtonVisibility.Bindings.Add(new Binding("Amount", converter: StaticConverters.GreaterThan, converterParameter: "3", source: RelativeBindingSource.Self));
        RewardsButton.SetBinding(VisualElement.IsVisibleProperty, rewardsButtonVisibility);

        var rewardsGrid = new Grid { Children = { RewardsButton } };
        var rewardsGridVisibility = new MultiBinding { Converter = StaticConverters.AllTruthy };
        rewardsGridVisibility.Bindings.Add(new Binding("Amount", source: RewardsButton));
        rewardsGridVisibility.Bindings.Add(new Binding("UserCache.User.WasMember"));
        rewardsGridVisibility.Bindings.Add(new Binding("UserCache.User.StoreLoyalty", converter: StaticConverters.ValueEqual, converterParameter: LoyaltyProgramEnum.IxviNia));
        rewardsGrid.SetBinding(VisualElement.IsVisibleProperty, rewardsGridVisibility);

        var productFinderButton = new ProductFinderAisleButton();
        productFinderButton.Clicked += ProductFinderAisleButton_Clicked;
        productFinderButton.SetBinding(VisualElement.IsVisibleProperty, "ShowProductFinderButton");

        var aisleButtonsStack = new StackLayout
        {
            HeightRequest = 124,
            Orientation = StackOrientation.Horizontal,
            Spacing = 8,
            Children = { this.MyCardAisleButton, couponsButton, rewardsGrid, productFinderButton }
        };

        // Dynamic aisles
        var skeletonStack = new StackLayout
        {
            Orientation = StackOrientation.Horizontal,
            Spacing = 16,
            VerticalOptions = LayoutOptions.Start
        };
        skeletonStack.SetBinding(VisualElement.IsVisibleProperty, "IsLoading");
        for (var i = 0; i < 3; i++)
        {
            var skeleton = new SkeletonPlaceholder { Style = StaticStyle.AislesSkeletonStyle };
            skeleton.SetBinding(SkeletonPlaceholder.IsShowingProperty, "IsLoading");
            skeletonStack.Children.Add(skeleton);
        }

        var valroliaAislesStack = new StackLayout
        {
            HeightRequest = 124,
            Orientation = StackOrientation.Horizontal,
            Spacing = 8
        };
        valroliaAislesStack.SetBinding(BindableLayout.ItemsSourceProperty, "DynamicAisles");
        valroliaAislesStack.SetBinding(VisualElement.IsVisibleProperty, "AppContext.IsValroliaApp");
        BindableLayout.SetItemTemplate(valroliaAislesStack, CreateAisleTemplate());

        var aislesStack = new StackLayout
        {
            HeightRequest = 124,
            Orientation = StackOrientation.Horizontal,
            Spacing = 8
        };
        aislesStack.SetBinding(BindableLayout.ItemsSourceProperty, "DynamicAisles");
        var aislesVisibility = new MultiBinding { Converter = StaticConverters.AllTruthy };
        aislesVisibility.Bindings.Add(new Binding("EnvConfigs.EnableEcomm"));
        aislesVisibility.Bindings.Add(new Binding("AppContext.IsValroliaApp", converter: StaticConverters.Falsy));
        aislesStack.SetBinding(VisualElement.IsVisibleProperty, aislesVisibility);
        BindableLayout.SetItemTemplate(aislesStack, new DataTemplate(LoadDataTemplate));

        var loadedAislesGrid = new Grid { Children = { valroliaAislesStack, aislesStack } };
        loadedAislesGrid.SetBinding(VisualElement.IsVisibleProperty,
            new Binding("IsLoading", converter: StaticConverters.Falsy));

        var dynamicAislesGrid = new Grid { Children = { skeletonStack, loadedAislesGrid } };
        dynamicAislesGrid.SetBinding(VisualElement.IsVisibleProperty, "EnvConfigs.EnableEcomm");

        var aislesScrollView = new CustomScrollView
        {
            Padding = new Thickness(16, 0),
            HorizontalScrollBarVisibility = ScrollBarVisibility.Never,
            Orientation = ScrollOrientation.Horizontal,
            VerticalScrollBarVisibility = ScrollBarVisibility.Never,
            Content = new StackLayout
            {
                Orientation = StackOrientation.Horizontal,
                Spacing = 8,
                Children = { aisleButtonsStack, dynamicAislesGrid }
            }
        };
        aislesScrollView.SetBinding(View.MarginProperty, "AislesScrollViewMargin");

        var headerStack = new StackLayout
        {
            Padding = new Thickness(0, 21, 0, 0),
            BackgroundColor = StaticResource.HeaderAislesBackgroundColor,
            Spacing = 0,
            Children = { wasMemberGrid, notMemberGrid, SearchBox, aislesScrollView }
        };

        // Below the header
        var bottomCurve = new Image
        {
            Margin = new Thickness(0),
            Aspect = Aspect.Fill,
            HeightRequest = 24,
            InputTransparent = true,
            Source = StaticResource.Shape_GrayCurve_Bottom,
            VerticalOptions = LayoutOptions.Start
        };
        Grid.SetRow(bottomCurve, 1);
        bottomCurve.SetBinding(VisualElement.IsVisibleProperty,
            new Binding("StoreType", converter: StaticConverters.ValueEqual, converterParameter: FoodStoreEnum.Undefined));

        var deliveryNotifications = new DeliveryNotifications { Margin = new Thickness(16, 0) };
        deliveryNotifications.SetBinding(VisualElement.IsVisibleProperty, "EnvConfigs.EnableEcomm");

        var storePickUp = new StorePickUp { Margin = new Thickness(16, 0, 16, 32) };
        var storePickUpVisibility = new MultiBinding { Converter = StaticConverters.AllTruthy };
        storePickUpVisibility.Bindings.Add(new Binding("AppContext.IsBranoZoOrSyveLin"));
        storePickUpVisibility.Bindings.Add(new Binding("EnvConfigs.EnableEcomm", converter: StaticConverters.Falsy));
        storePickUp.SetBinding(VisualElement.IsVisibleProperty, storePickUpVisibility);

        var contentStack = new StackLayout
        {
            Spacing = 0,
            Children = { headerStack, bottomCurve, deliveryNotifications, storePickUp, new OffersViewProductCarousel.OffersViewProductCarouselView() }
        };

        CartIndicator = new CartIndicatorStandalone
        {
            Margin = new Thickness(0, 21, 0, 0),
            HorizontalOptions = LayoutOptions.EndAndExpand,
            VerticalOptions = LayoutOptions.Start
        };
        CartIndicator.SetBinding(VisualElement.IsVisibleProperty, "EnvConfigs.EnableEcomm");

        var rootGrid = new Grid { Children = { contentStack, CartIndicator } };
        rootGrid.SetBinding(BindableObject.BindingContextProperty,
            new Binding(Binding.SelfPath, source: new RelativeBindingSource(RelativeBindingSourceMode.FindAncestor, typeof(Header_ConnectedNotMember))));

        Content = rootGrid;
    }

    #endregion
}
