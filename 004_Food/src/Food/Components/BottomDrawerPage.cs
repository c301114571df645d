using Food.Resources;
using JalbeRa.Controls;

namespace Food.Components;

/// <summary>
/// A page shown modally whose InnerContent rises from the bottom over its background, for the drawers opened
/// where there is no MasterPage to hold them. A tap outside the sheet or CloseAsync closes it.
/// </summary>
[ContentProperty(nameof(InnerContent))]
public class BottomDrawerPage : CustomContentPage
{
    public static readonly BindableProperty InnerContentProperty = BindableProperty.Create(
        nameof(InnerContent), typeof(View), typeof(BottomDrawerPage));

    public BottomDrawerPage()
    {
        NavigationPage.SetHasNavigationBar(this, false);

        var outside = new BoxView { Color = Colors.Transparent };
        outside.GestureRecognizers.Add(new TapGestureRecognizer
        {
            Command = new Command(async () => await HandleExceptionAsync(CloseAsync)),
        });

        var inner = new ContentView();
        inner.SetBinding(ContentView.ContentProperty, new Binding(nameof(InnerContent), source: this));

        Content = new Grid
        {
            Children =
            {
                outside,
                new Border
                {
                    BackgroundColor = StaticResource.WhiteColor,
                    StrokeThickness = 0,
                    StrokeShape = new Microsoft.Maui.Controls.Shapes.RoundRectangle { CornerRadius = new CornerRadius(16, 16, 0, 0) },
                    VerticalOptions = LayoutOptions.End,
                    Content = inner,
                },
            },
        };
    }

    public View InnerContent
    {
        get => (View)GetValue(InnerContentProperty);
        set => SetValue(InnerContentProperty, value);
    }

    /// <summary>
    /// Shown once on screen (the page starts hidden so it does not flash before its modal push ends).
    /// </summary>
    protected override Task OnCustomAppearing()
    {
        IsVisible = true;
        return Task.CompletedTask;
    }

    public async Task CloseAsync()
    {
        if (Navigation.ModalStack.Contains(this))
            await UseMainThreadAsync(async () => await Navigation.PopModalAsync());
    }
}
