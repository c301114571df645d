/*
 * Builds the aisles screen in code: a title view holding a cart-count header and a hidden
 * separator, a popular-aisles section and an other-aisles list. Each section shows skeleton
 * placeholders while IsLoading is true, then one of two item lists, chosen by
 * AppContext.IsSyveLinApp, each with its own template.
 */
using Food.Components;
using Food.Components.Notifications;
using Food.Pages;
using Food.Resources;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using Microsoft.Maui.Layouts;
using JalbeRa.Controls;
using JalbeRa.Converters;

namespace Food.Views.AislesViews;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class AislesView : CustomContentView
{
    private BoxView Separator;
    private CustomScrollView MainCustomScrollView;

    public AislesView()
	{
		InitializeComponent();
		// Binding paths such as "IsLoading" and "AppContext.IsSyveLinApp" resolve against this
		// view's own properties.
		BindingContext = this;
	}

    private void InitializeComponent()
    {
        BackgroundColor = StaticResource.WhiteColor;

        var navigationHeader = new NavigationHeader();
        navigationHeader.Clicked += CartButton_Clicked;
        navigationHeader.SetBinding(NavigationHeader.TotalProductCountProperty, "TotalProductCount");

        Separator = new BoxView
        {
            Margin = new Thickness(0, 7, 0, 0),
            BackgroundColor = StaticResource.StrokeColor,
            HeightRequest = 1,
            HorizontalOptions = LayoutOptions.Fill,
            IsVisible = false
        };

        var titleView = new StackLayout();
        titleView.Children.Add(navigationHeader);
        titleView.Children.Add(Separator);
        SetValue(MasterPageOptions.TitleViewProperty, titleView);

        var popularSection = new StackLayout { Spacing = 16 };
        popularSection.SetBinding(VisualElement.IsVisibleProperty, new MultiBinding
        {
            Converter = StaticConverters.AnyTruthy,
            Bindings =
            {
                new Binding("IsLoading"),
                new Binding("PopularSearches", converter: StaticConverters.Truthy)
            }
        });
        popularSection.Children.Add(new Label
        {
            Style = StaticStyle.H2Label,
            Text = AislesTextResource.PopularAisles
        });

        var popularSkeletonGrid = new Grid
        {
            ColumnSpacing = 8,
            ColumnDefinitions =
            {
                new ColumnDefinition(GridLength.Auto),
                new ColumnDefinition(GridLength.Auto),
                new ColumnDefinition(GridLength.Auto),
                new ColumnDefinition(GridLength.Auto)
            }
        };
        popularSkeletonGrid.SetBinding(VisualElement.IsVisibleProperty, "IsLoading");
        for (var column = 0; column < PopularAislesCount; column++)
        {
            var skeleton = CreateSkeleton(0, column);
            skeleton.Style = StaticStyle.AislesSkeletonStyle;
            popularSkeletonGrid.Children.Add(skeleton);
        }
        popularSection.Children.Add(popularSkeletonGrid);

        var popularLists = new StackLayout();
        popularLists.SetBinding(VisualElement.IsVisibleProperty, new Binding("IsLoading", converter: StaticConverters.Falsy));

        var popularAisles = new FlexLayout
        {
            JustifyContent = FlexJustify.SpaceEvenly,
            Wrap = FlexWrap.Wrap
        };
        popularAisles.SetBinding(BindableLayout.ItemsSourceProperty, "PopularSearches");
        popularAisles.SetBinding(VisualElement.IsVisibleProperty, new MultiBinding
        {
            Converter = StaticConverters.AllTruthy,
            Bindings =
            {
                new Binding("PopularSearches"),
                CreateIsNotSyveLinAppBinding()
            }
        });
        BindableLayout.SetItemTemplate(popularAisles, new DataTemplate(LoadPopularAisleTemplate));
        popularLists.Children.Add(popularAisles);

        var syveLinPopularAisles = new FlexLayout
        {
            JustifyContent = FlexJustify.SpaceEvenly,
            Wrap = FlexWrap.Wrap
        };
        syveLinPopularAisles.SetBinding(BindableLayout.ItemsSourceProperty, "PopularSearches");
        syveLinPopularAisles.SetBinding(VisualElement.IsVisibleProperty, new MultiBinding
        {
            Converter = StaticConverters.AllTruthy,
            Bindings =
            {
                new Binding("PopularSearches"),
                new Binding("AppContext.IsSyveLinApp")
            }
        });
        BindableLayout.SetItemTemplate(syveLinPopularAisles, new DataTemplate(LoadSyveLinPopularAisleTemplate));
        popularLists.Children.Add(syveLinPopularAisles);

        popularSection.Children.Add(popularLists);

        var mainStack = new StackLayout { Spacing = 20 };
        mainStack.Children.Add(popularSection);
        mainStack.Children.Add(new Label
        {
            Style = StaticStyle.H2Label,
            Text = AislesTextResource.OtherAisles
        });

        var otherAislesGrid = new Grid();

        var otherSkeletonGrid = new Grid
        {
            ColumnSpacing = 8,
            RowSpacing = 8,
            ColumnDefinitions =
            {
                new ColumnDefinition(GridLength.Auto),
                new ColumnDefinition(GridLength.Star)
            },
            RowDefinitions =
            {
                new RowDefinition(GridLength.Auto),
                new RowDefinition(GridLength.Auto),
                new RowDefinition(GridLength.Auto)
            }
        };
        otherSkeletonGrid.SetBinding(VisualElement.IsVisibleProperty, "IsLoading");
        for (var row = 0; row < 3; row++)
        {
            var imageSkeleton = CreateSkeleton(row, 0);
            imageSkeleton.Style = StaticStyle.AislesSkeletonStyle;
            otherSkeletonGrid.Children.Add(imageSkeleton);

            var textSkeleton = CreateSkeleton(row, 1);
            textSkeleton.HeightRequest = 14;
            textSkeleton.HorizontalOptions = LayoutOptions.Fill;
            textSkeleton.VerticalOptions = LayoutOptions.Center;
            otherSkeletonGrid.Children.Add(textSkeleton);
        }
        otherAislesGrid.Children.Add(otherSkeletonGrid);

        var rootAislesGrid = new Grid();
        rootAislesGrid.SetBinding(VisualElement.IsVisibleProperty, new Binding("IsLoading", converter: StaticConverters.Falsy));

        var rootAisles = new FlexLayout { Direction = FlexDirection.Column };
        rootAisles.SetBinding(BindableLayout.ItemsSourceProperty, "RootAisles");
        rootAisles.SetBinding(VisualElement.IsVisibleProperty, new MultiBinding
        {
            Converter = StaticConverters.AllTruthy,
            Bindings =
            {
                new Binding("RootAisles"),
                CreateIsNotSyveLinAppBinding()
            }
        });
        BindableLayout.SetItemTemplate(rootAisles, new DataTemplate(LoadRootAisleTemplate));
        rootAislesGrid.Children.Add(rootAisles);

        var syveLinRootAisles = new FlexLayout { Direction = FlexDirection.Column };
        syveLinRootAisles.SetBinding(BindableLayout.ItemsSourceProperty, "RootAisles");
        syveLinRootAisles.SetBinding(VisualElement.IsVisibleProperty, new MultiBinding
        {
            Converter = StaticConverters.AllTruthy,
            Bindings =
            {
                new Binding("RootAisles"),
                new Binding("AppContext.IsSyveLinApp")
            }
        });
        BindableLayout.SetItemTemplate(syveLinRootAisles, new DataTemplate(LoadSyveLinRootAisleTemplate));
        rootAislesGrid.Children.Add(syveLinRootAisles);

        otherAislesGrid.Children.Add(rootAislesGrid);
        mainStack.Children.Add(otherAislesGrid);

        MainCustomScrollView = new CustomScrollView
        {
            Padding = new Thickness(20),
            Content = mainStack
        };

        var rootGrid = new Grid();
        rootGrid.Children.Add(MainCustomScrollView);
        rootGrid.Children.Add(new NotificationContainer());
        Content = rootGrid;
    }

    private static SkeletonPlaceholder CreateSkeleton(int row, int column)
    {
        var skeleton = new SkeletonPlaceholder();
        Grid.SetRow(skeleton, row);
        Grid.SetColumn(skeleton, column);
        skeleton.SetBinding(SkeletonPlaceholder.IsShowingProperty, "IsLoading");
        return skeleton;
    }

    /// <summary>
    /// AllFalsy over the single flag yields true only when IsSyveLinApp is falsy, the inverse of
    /// the paired list's binding.
    /// </summary>
    private static MultiBinding CreateIsNotSyveLinAppBinding()
    {
        return new MultiBinding
        {
            Converter = StaticConverters.AllFalsy,
            Bindings =
            {
                new Binding("AppContext.IsSyveLinApp")
            }
        };
    }

    /// <summary>
    /// Opens the cart (its web page) on the aisles tab, as the other headers' cart buttons do.
    /// </summary>
    private async void CartButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(() => UseLockAsync(async () =>
            await InnerNavigation.PushAsync(await _webViewService.GetCartWebViewAsync(), false)));
    }
}
