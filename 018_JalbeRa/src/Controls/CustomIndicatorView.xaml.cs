/*
 * Indicator view that can shrink its indicator shapes to fit the width it is given. After the
 * normal layout, when AutoResize is on, it adds up the children's WidthRequest values. If the
 * total is wider than the available width, it scales every child by the same ratio. For example,
 * five 20-wide shapes (100 in total) placed in 80 are scaled by 0.8, so each becomes 16.
 */
using Microsoft.Maui.Controls.Xaml;
using System.Runtime.CompilerServices;

namespace JalbeRa.Controls;

[XamlCompilation(XamlCompilationOptions.Compile)]
public class CustomIndicatorView : IndicatorView
{
    #region === Properties ===

    public static readonly BindableProperty AutoResizeProperty =
        BindableProperty.Create(nameof(AutoResize), typeof(bool), typeof(CustomIndicatorView), false, BindingMode.TwoWay);

    public bool AutoResize
    {
        get { return (bool)GetValue(AutoResizeProperty); }
        set { SetValue(AutoResizeProperty, value); }
    }

    #endregion

    protected override void LayoutChildren(double x, double y, double width, double height)
    {
        base.LayoutChildren(x, y, width, height);

        // Process for auto resize
        if (AutoResize)
        {
            var shapes = base.IndicatorLayout.Children;

            // Need to measure width
            var requestWidth = 0.0;
            // Each child of the indicator layout is treated as a ContentView so that its
            // WidthRequest can be read and changed.
            foreach (ContentView item in shapes)
            {
                requestWidth += item.WidthRequest;
            }

            // Resize to fit size
            if (requestWidth > width)
            {
                var ratio = width / requestWidth;
                foreach (ContentView item in shapes)
                {
                    item.WidthRequest *= ratio;
                }
            }
        }
    }
}
