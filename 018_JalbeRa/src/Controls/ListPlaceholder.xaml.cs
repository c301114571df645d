/*
 * Shows a loading placeholder: a column of rectangles whose opacity pulses in a wave from one row
 * to the next, repeating until stopped. BuildAnimation creates one rectangle and one timed
 * animation group per row, and StartAnimation commits each group on its rectangle under a name
 * that holds the row index. StopAnimation aborts the animations by those same names. A
 * property-change handler stops, rebuilds and restarts when the row count, height, opacity range
 * or color changes, and only restarts when AnimationLength changes.
 */
using System.ComponentModel;
using Microsoft.Maui.Graphics;
using System.Runtime.CompilerServices;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Interfaces;

namespace JalbeRa.Controls
{
    [XamlCompilation(XamlCompilationOptions.Compile)]
    public partial class ListPlaceholder : ContentView, IAnimatableControl
    {
        public static readonly BindableProperty RowCountProperty = BindableProperty.Create(nameof(RowCount), typeof(int), typeof(ListPlaceholder), 4);
        public static readonly BindableProperty PlaceholderColorProperty = BindableProperty.Create(nameof(PlaceholderColor), typeof(Color), typeof(ListPlaceholder), DefaultResource.InputSecondaryPlaceholderColor);
        public static readonly BindableProperty RowHeightProperty = BindableProperty.Create(nameof(RowHeight), typeof(double), typeof(ListPlaceholder), 45.0);
        public static readonly BindableProperty RowSpacingProperty = BindableProperty.Create(nameof(RowSpacing), typeof(double), typeof(ListPlaceholder), 1.0);
        public static readonly BindableProperty MinimumOpacityProperty = BindableProperty.Create(nameof(MinimumOpacity), typeof(double), typeof(ListPlaceholder), 0.0);
        public static readonly BindableProperty MaximumOpacityProperty = BindableProperty.Create(nameof(MaximumOpacity), typeof(double), typeof(ListPlaceholder), 0.3);
        public static readonly BindableProperty AnimationLengthProperty = BindableProperty.Create(nameof(AnimationLength), typeof(int), typeof(ListPlaceholder), 1500);

        /// <summary>
        /// Holds one animation group per row, by row index, so StartAnimation can pair each group
        /// with the grid child at the same index.
        /// </summary>
        private readonly List<Animation> _animations = new List<Animation>();

        public ListPlaceholder()
        {
            InitializeComponent();
            // The rows are built here, before any property is changed, so the grid already has its
            // rectangles when StartAnimation is first called.
            BuildAnimation();
            // Bindings in the XAML content resolve against this control's own properties.
            Content.BindingContext = this;
            // Changes made after construction go through OnPropertyChanged, which rebuilds or
            // restarts the animation.
            PropertyChanged += OnPropertyChanged;
        }

        public void BuildAnimation()
        {
            _animations.Clear();
            PlaceholderGrid.Children.Clear();
            PlaceholderGrid.RowDefinitions.Clear();
            double current = 0;
            // Each row gets an equal slice of the cycle. With RowCount 4, delta is 0.25.
            var delta = 1.0 / this.RowCount;
            for (int i= 0; i < RowCount; i++)
            {
                PlaceholderGrid.RowDefinitions.Add(new RowDefinition { Height = RowHeight });
                var rectangle = new Grid
                {
                    Opacity = 0.0,
                    BackgroundColor = this.PlaceholderColor
                };
                Grid.SetRow(rectangle, i);
                PlaceholderGrid.Children.Add(rectangle);
                var animationGroup = new Animation();
                var animationIn = new Animation(d => rectangle.Opacity = d, MinimumOpacity, MaximumOpacity);
                var animationOut = new Animation(d => rectangle.Opacity = d, MaximumOpacity, MinimumOpacity);
                // Row 0 fades out over the first slice and fades back in over the last, so the
                // wave wraps around. With 4 rows, row 0 goes out over 0–0.25 and in over 0.75–1.0.
                // Row 1 goes in over 0–0.25 and out over 0.25–0.5, as row 0 fades out. Row 3 goes
                // out over 0.75–1.0, as row 0 returns.
                if (i == 0)
                {
                    animationGroup.Add(current, current + delta, animationOut);
                    animationGroup.Add(1.0-delta, 1.0, animationIn);
                }
                else
                {
                    animationGroup.Add(current, current + delta, animationIn);
                    // Only rows after row 0 move the cursor, so each row fades in during the slice
                    // in which the row before it fades out.
                    current += delta;
                    animationGroup.Add(current, current + delta, animationOut);
                }
                _animations.Add(animationGroup);
            }
        }

        public int RowCount
        {
            get => (int)GetValue(RowCountProperty);
            set => SetValue(RowCountProperty, value);
        }

        public Color PlaceholderColor
        {
            get => (Color)GetValue(PlaceholderColorProperty);
            set => SetValue(PlaceholderColorProperty, value);
        }

        public double RowHeight
        {
            get => (double)GetValue(RowHeightProperty);
            set => SetValue(RowHeightProperty, value);
        }

        public double RowSpacing
        {
            get => (double)GetValue(RowSpacingProperty);
            set => SetValue(RowSpacingProperty, value);
        }

        public double MinimumOpacity
        {
            get => (double)GetValue(MinimumOpacityProperty);
            set => SetValue(MinimumOpacityProperty, value);
        }

        public double MaximumOpacity
        {
            get => (double)GetValue(MaximumOpacityProperty);
            set => SetValue(MaximumOpacityProperty, value);
        }

        public int AnimationLength
        {
            get => (int)GetValue(AnimationLengthProperty);
            set => SetValue(AnimationLengthProperty, value);
        }

        public void StartAnimation()
        {
            // The name of row 0's animation shows whether the loop is already running, so a second
            // call does not commit the animations again. RowCount is checked first because First()
            // fails on an empty grid.
            if (RowCount > 0 && PlaceholderGrid.Children.First() is Grid firstGrid && !firstGrid.AnimationIsRunning($"ListPlaceholderLoop{0}"))
            {
                for (int i=0; i < RowCount; i++)
                {
                    if (PlaceholderGrid.Children[i] is Grid grid)
                        _animations[i].Commit(grid, $"ListPlaceholderLoop{i}", 16, (uint)AnimationLength, Easing.Linear, null, () => true);
                }
            }
        }

        public void StopAnimation()
        {
            foreach (var view in PlaceholderGrid.Children)
            {
                ((VisualElement)view).AbortAnimation($"ListPlaceholderLoop{PlaceholderGrid.Children.IndexOf(view)}");
            }
        }

        public void RestartAnimation()
        {
            StopAnimation();
            StartAnimation();
        }

        /// <summary>
        /// Static and subscribed only to the instance's own PropertyChanged, so the sender cast
        /// picks out which control changed.
        /// </summary>
        public static void OnPropertyChanged(object sender, PropertyChangedEventArgs args)
        {
            if (sender is ListPlaceholder listPlaceholder)
            {
                // These values are fixed into the rectangles and animation groups when they are
                // built, so the animation is stopped, rebuilt and started again.
                if (args.PropertyName == nameof(RowCount) || args.PropertyName == nameof(RowHeight) || args.PropertyName == nameof(MaximumOpacity) || args.PropertyName == nameof(MinimumOpacity) || args.PropertyName == nameof(PlaceholderColor))
                {
                    listPlaceholder.StopAnimation();
                    listPlaceholder.BuildAnimation();
                    listPlaceholder.StartAnimation();
                }
                else if (args.PropertyName == nameof(AnimationLength))
                {
                    // The length is only read at Commit, so restarting is enough.
                    listPlaceholder.RestartAnimation();
                }
            }
        }
    }
}
