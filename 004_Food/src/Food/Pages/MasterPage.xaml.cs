/*
 * Builds the page's layout in code: tab grids in the middle row, a bound header, a five-tab bottom
 * menu and full-height overlays.
 */
namespace Food.Pages
{
    using Food.Components.Notifications;
    using Food.Resources;
    using Microsoft.Maui;
    using Microsoft.Maui.Controls;
    using JalbeRa.Controls;
    using JalbeRa.Converters;
    using JalbeRa.Interfaces;

    public partial class MasterPage : CustomContentPage, IInnerNavigation, IHandleStatusBars
    {
        #region Methods

        /// <summary>
        /// Overlays are added last so they draw above the rows; tapping a modal's shade passes its
        /// content to CloseModalByOptionalModal.
        /// </summary>
        private void InitializeComponent()
        {
            SetValue(Microsoft.Maui.Controls.PlatformConfiguration.iOSSpecific.Page.UseSafeAreaProperty, false);
            BackgroundColor = StaticResource.LightBackgroundColor;
            HideSoftInputOnTapped = true;
            NavigationPage.SetBackButtonTitle(this, "");
            NavigationPage.SetHasNavigationBar(this, false);

            var rootLayout = new Grid
            {
                Margin = new Thickness(0),
                RowSpacing = 0,
                RowDefinitions =
                {
                    new RowDefinition { Height = GridLength.Auto },
                    new RowDefinition { Height = GridLength.Star },
                    new RowDefinition { Height = GridLength.Auto },
                },
            };

            // Tab content
            ViewContainer = new Grid { BackgroundColor = StaticResource.WhiteColor };
            Grid.SetRow(ViewContainer, 1);
            OffersGrid = new Grid { IsVisible = false };
            ViewContainer.Add(OffersGrid);
            FlyerGrid = new Grid { IsVisible = false };
            ViewContainer.Add(FlyerGrid);
            AislesGrid = new Grid { IsVisible = false };
            ViewContainer.Add(AislesGrid);
            QuickShopGrid = new Grid { IsVisible = false };
            ViewContainer.Add(QuickShopGrid);
            AccountGrid = new Grid { IsVisible = false };
            ViewContainer.Add(AccountGrid);
            rootLayout.Add(ViewContainer);

            // Header
            Header = new Grid
            {
                Padding = new Thickness(0, 0, 0, 0),
                VerticalOptions = LayoutOptions.Start,
            };
            Header.SetBinding(Grid.RowProperty, nameof(NavigationBarGridRow));
            Header.SetBinding(VisualElement.BackgroundColorProperty, nameof(HeaderBackgroundColor));
            Header.SetBinding(VisualElement.InputTransparentProperty, nameof(DisableBars));
            Header.SetBinding(VisualElement.IsVisibleProperty, nameof(IsNavigationBarVisible));

            var headerBorder = new BoxView
            {
                HeightRequest = 1,
                VerticalOptions = LayoutOptions.End,
            };
            headerBorder.SetBinding(VisualElement.BackgroundColorProperty, nameof(HeaderStrokeColor));
            Header.Add(headerBorder);

            var headerTabGrid = new Grid
            {
                Padding = new Thickness(0),
                HeightRequest = MasterPage.HeaderHeight,
                HorizontalOptions = LayoutOptions.Fill,
                RowSpacing = 0,
                VerticalOptions = LayoutOptions.StartAndExpand,
                ColumnDefinitions =
                {
                    new ColumnDefinition { Width = GridLength.Auto },
                    new ColumnDefinition { Width = GridLength.Star },
                    new ColumnDefinition { Width = GridLength.Auto },
                },
            };

            BackButton = new CustomButton
            {
                Margin = new Thickness(0),
                Padding = new Thickness(8, 0, 0, 0),
                FontFamily = StaticResource.FontCustomIcons,
                FontSize = 16,
                HorizontalOptions = LayoutOptions.Start,
                Style = StaticStyle.ToolbarIconButton,
                Text = StaticResource.Glyph_IconLongArrowLeft,
                VerticalOptions = LayoutOptions.Center,
            };
            Grid.SetColumn(BackButton, 0);
            BackButton.Clicked += BackButton_Clicked;
            BackButton.SetBinding(VisualElement.InputTransparentProperty, nameof(IsLockInUse));
            BackButton.SetBinding(VisualElement.IsVisibleProperty, nameof(IsBackButtonVisible));
            headerTabGrid.Add(BackButton);

            var titleGrid = new Grid
            {
                Padding = new Thickness(0),
                HorizontalOptions = LayoutOptions.CenterAndExpand,
                ColumnDefinitions =
                {
                    new ColumnDefinition { Width = GridLength.Auto },
                    new ColumnDefinition { Width = GridLength.Auto },
                },
            };
            Grid.SetColumn(titleGrid, 1);
            titleGrid.SetBinding(VisualElement.IsVisibleProperty, new Binding(nameof(HasTitleView), converter: StaticConverters.Falsy));

            Title = new Label
            {
                AutomationId = "Title",
                LineBreakMode = LineBreakMode.TailTruncation,
                MaxLines = 1,
                Style = StaticStyle.NavigationPageTitle,
                VerticalOptions = LayoutOptions.CenterAndExpand,
                VerticalTextAlignment = TextAlignment.Center,
            };
            Grid.SetColumn(Title, 0);
            Title.SetBinding(Label.TextProperty, "CurrentContentView.Title");
            titleGrid.Add(Title);

            // Keeps the title centred while the back button is shown
            var backButtonPinner = new BoxView { WidthRequest = 42 };
            Grid.SetColumn(backButtonPinner, 1);
            backButtonPinner.SetBinding(VisualElement.IsVisibleProperty, nameof(IsBackButtonVisible));
            titleGrid.Add(backButtonPinner);
            headerTabGrid.Add(titleGrid);

            TitleContainer = new CustomContentView
            {
                Padding = new Thickness(0),
                HorizontalOptions = LayoutOptions.FillAndExpand,
                VerticalOptions = LayoutOptions.Center,
            };
            Grid.SetColumn(TitleContainer, 1);
            Grid.SetColumnSpan(TitleContainer, 2);
            TitleContainer.SetBinding(ContentView.ContentProperty, nameof(TitleView));
            TitleContainer.SetBinding(VisualElement.IsVisibleProperty, nameof(HasTitleView));
            headerTabGrid.Add(TitleContainer);

            ToolbarContainer = new CustomContentView
            {
                Padding = new Thickness(0),
                HorizontalOptions = LayoutOptions.End,
                VerticalOptions = LayoutOptions.Center,
            };
            Grid.SetColumn(ToolbarContainer, 2);
            ToolbarContainer.SetBinding(ContentView.ContentProperty, nameof(ToolbarItemsView));
            ToolbarContainer.SetBinding(VisualElement.IsVisibleProperty, new Binding(nameof(ToolbarItemsView), converter: StaticConverters.Truthy));
            headerTabGrid.Add(ToolbarContainer);
            Header.Add(headerTabGrid);

            HeaderOverlayContainer = new CustomContentView
            {
                Padding = new Thickness(0),
                HorizontalOptions = LayoutOptions.FillAndExpand,
                VerticalOptions = LayoutOptions.Center,
            };
            HeaderOverlayContainer.SetBinding(ContentView.ContentProperty, nameof(HeaderOverlayView));
            HeaderOverlayContainer.SetBinding(VisualElement.IsVisibleProperty, new Binding(nameof(HeaderOverlayView), converter: StaticConverters.Truthy));
            Header.Add(HeaderOverlayContainer);

            var headerShade = new BoxView { BackgroundColor = StaticResource.BackgroundShadeColor };
            headerShade.SetValue(VisibilityTransition.HasInitialTransitionProperty, true);
            headerShade.SetBinding(VisibilityTransition.IsVisibleProperty, nameof(ShadeBars));
            Header.Add(headerShade);
            rootLayout.Add(Header);

            // Bottom menu
            BottomMenu = new Grid
            {
                Padding = new Thickness(0),
                BackgroundColor = StaticResource.WhiteColor,
                ColumnDefinitions = { new ColumnDefinition(GridLength.Star) },
                HeightRequest = 64,
                RowSpacing = 0,
            };
            Grid.SetRow(BottomMenu, 2);
            BottomMenu.SetBinding(VisualElement.IsVisibleProperty, nameof(IsBottomMenuVisible));

            Menu = new Grid
            {
                Padding = new Thickness(16),
                BackgroundColor = StaticResource.WhiteColor,
                HeightRequest = 64,
                HorizontalOptions = LayoutOptions.FillAndExpand,
                ColumnDefinitions =
                {
                    new ColumnDefinition(GridLength.Star),
                    new ColumnDefinition(GridLength.Star),
                    new ColumnDefinition(GridLength.Star),
                    new ColumnDefinition(GridLength.Star),
                    new ColumnDefinition(GridLength.Star),
                },
            };
            Grid.SetRow(Menu, 2);
            Grid.SetColumn(Menu, 0);

            OffersTab = new Food.Components.OffersTab();
            OffersTab.SetValue(Food.Components.OffersTab.IsActiveProperty, false);
            OffersTab.OffersButtonClicked += OffersTab_OffersButtonClicked;
            Menu.Add(OffersTab);

            FlyerTab = new Food.Components.FlyerTab();
            FlyerTab.FlyerButtonClicked += FlyerTab_FlyerButtonClicked;
            FlyerTab.SetValue(Food.Components.FlyerTab.IsActiveProperty, false);
            Grid.SetColumn(FlyerTab, 1);
            Menu.Add(FlyerTab);

            AislesTab = new Food.Components.AislesTab();
            AislesTab.AislesButtonClicked += AislesTab_AislesButtonClicked;
            AislesTab.SetValue(Food.Components.AislesTab.IsActiveProperty, false);
            Grid.SetColumn(AislesTab, 2);
            Menu.Add(AislesTab);

            QuickShopTab = new Food.Components.QuickShopTab();
            QuickShopTab.SetValue(Food.Components.QuickShopTab.IsActiveProperty, false);
            QuickShopTab.QuickShopButtonClicked += QuickShopTab_QuickShopButtonClicked;
            Grid.SetColumn(QuickShopTab, 3);
            Menu.Add(QuickShopTab);

            AccountTab = new Food.Components.AccountTab();
            AccountTab.AccountButtonClicked += AccountTab_AccountButtonClicked;
            AccountTab.SetValue(Food.Components.AccountTab.IsActiveProperty, false);
            Grid.SetColumn(AccountTab, 4);
            Menu.Add(AccountTab);
            BottomMenu.Add(Menu);

            var horizontalMenuBorder = new BoxView
            {
                BackgroundColor = StaticResource.StrokeColor,
                HeightRequest = 1,
                HorizontalOptions = LayoutOptions.Fill,
                VerticalOptions = LayoutOptions.Start,
            };
            BottomMenu.Add(horizontalMenuBorder);

            var bottomMenuShade = new BoxView
            {
                BackgroundColor = StaticResource.BackgroundShadeColor,
                HorizontalOptions = LayoutOptions.Fill,
                VerticalOptions = LayoutOptions.Fill,
            };
            bottomMenuShade.SetValue(VisibilityTransition.HasInitialTransitionProperty, true);
            bottomMenuShade.SetBinding(VisibilityTransition.IsVisibleProperty, nameof(ShadeBars));
            BottomMenu.Add(bottomMenuShade);
            rootLayout.Add(BottomMenu);

            // Global overlay
            GlobalOverlayContainer = new CustomContentView
            {
                Padding = new Thickness(0),
                HorizontalOptions = LayoutOptions.FillAndExpand,
                InputTransparent = true,
                VerticalOptions = LayoutOptions.FillAndExpand,
            };
            Grid.SetRow(GlobalOverlayContainer, 0);
            Grid.SetRowSpan(GlobalOverlayContainer, 3);
            GlobalOverlayContainer.SetValue(Microsoft.Maui.Controls.Compatibility.Layout.CascadeInputTransparentProperty, false);
            GlobalOverlayContainer.SetBinding(ContentView.ContentProperty, nameof(GlobalOverlayView));
            GlobalOverlayContainer.SetBinding(VisualElement.IsVisibleProperty, new Binding("GlobalOverlayView.IsVisible", converter: StaticConverters.Truthy));
            rootLayout.Add(GlobalOverlayContainer);

            // Modals
            var modalOverlay = new Grid
            {
                Margin = new Thickness(0),
                CascadeInputTransparent = false,
                InputTransparent = true,
                VerticalOptions = LayoutOptions.FillAndExpand,
            };
            Grid.SetRow(modalOverlay, 0);
            Grid.SetRowSpan(modalOverlay, 3);
            modalOverlay.SetBinding(BindableLayout.ItemsSourceProperty, nameof(Modals));

            var modalTemplate = new DataTemplate(() =>
            {
                var item = new CustomContentView { StyleId = "Item" };

                var modalLayout = new Grid
                {
                    Style = StaticStyle.FullScreen,
                    VerticalOptions = LayoutOptions.FillAndExpand,
                    HorizontalOptions = LayoutOptions.FillAndExpand,
                };

                var modalShade = new BoxView
                {
                    BackgroundColor = StaticResource.BackgroundShadeColor,
                    VerticalOptions = LayoutOptions.Fill,
                    HorizontalOptions = LayoutOptions.Fill,
                };
                modalLayout.Add(modalShade);

                var modalContent = new CustomContentView
                {
                    StyleId = "Content",
                    BackgroundColor = StaticResource.WhiteColor,
                    VerticalOptions = LayoutOptions.Center,
                    HorizontalOptions = LayoutOptions.Center,
                };
                modalContent.SetBinding(ContentView.ContentProperty, ".");
                modalLayout.Add(modalContent);

                modalShade.GestureRecognizers.Add(new TapGestureRecognizer
                {
                    Command = new Command(() => CloseModalByOptionalModal(modalContent.Content as CustomContentView)),
                });

                item.Content = modalLayout;
                return item;
            });
            BindableLayout.SetItemTemplate(modalOverlay, modalTemplate);
            rootLayout.Add(modalOverlay);

            // Connectivity
            var connectivityInfoContainer = new ConnectivityInfoContainer
            {
                Margin = new Thickness(0, 0, 0, 64),
                InputTransparent = true,
                VerticalOptions = LayoutOptions.End,
            };
            Grid.SetRow(connectivityInfoContainer, 0);
            Grid.SetRowSpan(connectivityInfoContainer, 3);
            connectivityInfoContainer.SetValue(Microsoft.Maui.Controls.Compatibility.Layout.CascadeInputTransparentProperty, false);
            rootLayout.Add(connectivityInfoContainer);

            Content = rootLayout;
        }

        #endregion
    }
}
