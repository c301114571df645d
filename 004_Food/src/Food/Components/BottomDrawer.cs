using Food.Resources;
using JalbeRa.Controls;
using JalbeRa.Definitions.Extensions;
using JalbeRa.Definitions.Services;

namespace Food.Components;

/// <summary>
/// A panel that rises from the bottom over a shade: its InnerContent sits in a rounded sheet under an optional
/// handle. Opened as a modal of MasterPage (or placed in a view); CloseAsync takes it away again, as does a tap
/// on the shade when CloseOnClickOutside.
/// </summary>
[ContentProperty(nameof(InnerContent))]
public class BottomDrawer : CustomContentView
{
    public static readonly BindableProperty InnerContentProperty = BindableProperty.Create(
        nameof(InnerContent), typeof(View), typeof(BottomDrawer), propertyChanged: (drawer, _, _) => ((BottomDrawer)drawer).WireCloseButton());

    public static readonly BindableProperty BackgroundShadeColorProperty = BindableProperty.Create(
        nameof(BackgroundShadeColor), typeof(Color), typeof(BottomDrawer), StaticResource.BackgroundShadeColor);

    public static readonly BindableProperty CloseOnClickOutsideProperty = BindableProperty.Create(
        nameof(CloseOnClickOutside), typeof(bool), typeof(BottomDrawer), true);

    public static readonly BindableProperty IsHandleVisibleProperty = BindableProperty.Create(
        nameof(IsHandleVisible), typeof(bool), typeof(BottomDrawer), true);

    public BottomDrawer()
    {
        var shade = new BoxView();
        shade.SetBinding(BoxView.ColorProperty, new Binding(nameof(BackgroundShadeColor), source: this));
        shade.GestureRecognizers.Add(new TapGestureRecognizer
        {
            Command = new Command(async () =>
            {
                if (CloseOnClickOutside)
                    await HandleExceptionAsync(CloseAsync);
            }),
        });

        var handle = new BoxView
        {
            WidthRequest = 40,
            HeightRequest = 4,
            CornerRadius = 2,
            Color = StaticResource.StrokeColor,
            HorizontalOptions = LayoutOptions.Center,
            Margin = new Thickness(0, 12, 0, 0),
        };
        handle.SetBinding(IsVisibleProperty, new Binding(nameof(IsHandleVisible), source: this));

        var inner = new ContentView();
        inner.SetBinding(ContentView.ContentProperty, new Binding(nameof(InnerContent), source: this));

        var sheet = new Border
        {
            BackgroundColor = StaticResource.WhiteColor,
            StrokeThickness = 0,
            StrokeShape = new Microsoft.Maui.Controls.Shapes.RoundRectangle { CornerRadius = new CornerRadius(16, 16, 0, 0) },
            VerticalOptions = LayoutOptions.End,
            Content = new VerticalStackLayout { Children = { handle, inner } },
        };

        Content = new Grid { Children = { shade, sheet } };
    }

    public View InnerContent
    {
        get => (View)GetValue(InnerContentProperty);
        set => SetValue(InnerContentProperty, value);
    }

    public Color BackgroundShadeColor
    {
        get => (Color)GetValue(BackgroundShadeColorProperty);
        set => SetValue(BackgroundShadeColorProperty, value);
    }

    public bool CloseOnClickOutside
    {
        get => (bool)GetValue(CloseOnClickOutsideProperty);
        set => SetValue(CloseOnClickOutsideProperty, value);
    }

    public bool IsHandleVisible
    {
        get => (bool)GetValue(IsHandleVisibleProperty);
        set => SetValue(IsHandleVisibleProperty, value);
    }

    /// <summary>
    /// A drawer's CloseButton its XAML leaves blank is the drawer's own: it shows the close icon and closes the drawer.
    /// </summary>
    private void WireCloseButton()
    {
        if (Microsoft.Maui.Controls.Internals.NameScope.GetNameScope(this)?.FindByName("CloseButton") is not CustomButton { Text: null or "" } close)
            return;
        close.FontFamily = StaticResource.FontCustomIcons;
        close.Text = StaticResource.Glyph_IconClose;
        close.Clicked += async (_, _) => await HandleExceptionAsync(CloseAsync);
    }

    /// <summary>
    /// Raised when the drawer is being closed (by its owner, a button inside it or a tap on the shade), before it
    /// goes.
    /// </summary>
    public event AsyncHandler? Closing;

    /// <summary>
    /// Leaves the modals of its navigation (wherever it stands among them), or, placed in a view, hides itself.
    /// </summary>
    public async Task CloseAsync()
    {
        if (Closing is { } closing)
            await closing.InvokeAsync();

        if (InnerNavigation is { } navigation && navigation.ModalStack.Contains(this))
        {
            if (navigation.ModalStack[^1] == this)
                await navigation.PopModalAsync();
            else if (navigation is Pages.MasterPage master)
                await UseMainThreadAsync(() => Task.FromResult(master.Modals.Remove(this)));
        }
        else
        {
            await UseMainThreadAsync(() => IsVisible = false);
        }
    }
}
