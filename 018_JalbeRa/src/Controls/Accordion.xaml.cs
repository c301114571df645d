/*
 * Collapsible control: a header button flips IsOpen, and the IsOpen change callback shows or hides
 * MainContainer while rotating IndicatorContainer. Closing rotates the indicator to -180 degrees
 * and only then hides the content, while opening shows the content first and then rotates the
 * indicator back to 0. The callback and both animations run through the exception-handling service
 * resolved from DependencyService.
 */
using System.Runtime.CompilerServices;
using JalbeRa.Controls;
using JalbeRa.Services;
using static JalbeRa.Services.IExceptionHandlingService;
namespace JalbeRa.Controls
{
    public partial class Accordion : ContentView
    {
        protected static IExceptionHandlingService _exceptionHandler => DependencyService.Get<IExceptionHandlingService>();

        public static readonly BindableProperty IndicatorViewProperty = BindableProperty.Create(nameof(IndicatorView), typeof(View), typeof(Accordion), null, defaultBindingMode: BindingMode.OneWay);

        public View IndicatorView
        {
            get => (View)GetValue(IndicatorViewProperty);
            set => SetValue(IndicatorViewProperty, value);
        }

        public static readonly BindableProperty ContentViewProperty = BindableProperty.Create(nameof(ContentView), typeof(View), typeof(Accordion), null, defaultBindingMode: BindingMode.OneWay);

        public View ContentView
        {
            get => (View)GetValue(ContentViewProperty);
            set => SetValue(ContentViewProperty, value);
        }

        public static readonly BindableProperty TitleViewBindableProperty = BindableProperty.Create(nameof(TitleView), typeof(View), typeof(Accordion), null, defaultBindingMode: BindingMode.OneWay);

        public View TitleView
        {
            get => (View)GetValue(TitleViewBindableProperty);
            set => SetValue(TitleViewBindableProperty, value);
        }

        /// <summary>
        /// Only this property has a change callback, so every change to IsOpen, whether from code,
        /// a binding or the header button, reaches Open or Close through IsOpenChanged.
        /// </summary>
        public static readonly BindableProperty IsOpenBindablePropertyProperty = BindableProperty.Create(nameof(IsOpen), typeof(bool), typeof(Accordion), false, defaultBindingMode: BindingMode.OneWay, propertyChanged: IsOpenChanged);

        public bool IsOpen
        {
            get
            {
                return (bool)GetValue(IsOpenBindablePropertyProperty);
            }
            set
            {
                SetValue(IsOpenBindablePropertyProperty, value);
            }
        }

        public static readonly BindableProperty HeaderBackgroundColorProperty = BindableProperty.Create(nameof(HeaderBackgroundColor), typeof(Color), typeof(Accordion), Colors.Transparent, defaultBindingMode: BindingMode.OneWay);

        public Color HeaderBackgroundColor
        {
            get
            {
                return (Color)GetValue(HeaderBackgroundColorProperty);
            }
            set
            {
                SetValue(HeaderBackgroundColorProperty, value);
            }
        }

        /// <summary>
        /// Milliseconds passed to RotateTo, used for both the opening and the closing rotation.
        /// </summary>
        private uint animationDuration { get; } = 250;

        public Accordion()
        {
            InitializeComponent();
            // Called directly because IsOpen already defaults to false, so the assignment below is
            // not a change and raises no callback; this call is what applies the collapsed state
            // at construction.
            Close();

            IsOpen = false;
        }

        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static void HandleException(Action action) => _exceptionHandler.Handle(action);
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static Task HandleExceptionAsync(Func<Task> task) => _exceptionHandler.HandleAsync(task);

        /// <summary>
        /// Reads IsOpen back from the control instead of using newValue; both agree because the
        /// callback runs after the new value is stored.
        /// </summary>
        private static void IsOpenChanged(BindableObject bindable, object oldValue, object newValue)
        {
            HandleException(() =>
            {
                if (bindable is not null)
                {
                    var accordion = (Accordion)bindable;
                    if (accordion.IsOpen)
                    {
                        accordion.Open();
                    }
                    else
                    {
                        accordion.Close();
                    }
                }
            });
        }

        /// <summary>
        /// The callback does not await this method, so a toggle during the 250 ms rotation starts
        /// the other animation while this one is still running.
        /// </summary>
        private async void Close()
        {
            await HandleExceptionAsync(async () =>
            {
                await Task.WhenAll(new Task[]
                {
                    IndicatorContainer.RotateTo(-180, animationDuration),
                });
                // Set only after the rotation completes, so the indicator turns while the content
                // is still shown.
                MainContainer.IsVisible = false;
            });
        }

        private async void Open()
        {
            await HandleExceptionAsync(async () =>
            {
                // Set before the rotation, so the content appears at once while the indicator
                // turns back to 0.
                MainContainer.IsVisible = true;
                await Task.WhenAll(new Task[]
                {
                    IndicatorContainer.RotateTo(0, animationDuration),
                });
            });
        }

        private void AccordionControlButton_Clicked(object sender, EventArgs e)
        {
            // Changes the property rather than calling Open or Close, so bindings see the new
            // state and the change callback runs the animation.
            IsOpen = !IsOpen;
        }
    }
}
