/*
 * Arranges visible children in a grid of equal cells, filling each row left to right and wrapping
 * to a new row when the width runs out. GetLayoutData measures every visible child at unbounded
 * size and takes the largest width and height. From these it derives the column count, row count
 * and cell size for a given constraint, and both OnMeasure and LayoutChildren rely on that result.
 * Results are cached per constraint size. The cache is emptied whenever spacing changes or a
 * child's measure is invalidated.
 */
using System.ComponentModel;
using JalbeRa.Services;

namespace JalbeRa.Controls;

[Microsoft.Maui.Controls.Xaml.XamlCompilation(Microsoft.Maui.Controls.Xaml.XamlCompilationOptions.Compile)]
public class WrapLayout : Microsoft.Maui.Controls.Compatibility.Layout<View>
{
    protected static IDefaultStyleService? _defaultStyleService => DependencyService.Get<IDefaultStyleService>();

    /// <summary>
    /// Keyed by the exact width and height constraint pair, so a different constraint triggers a
    /// fresh measuring pass.
    /// </summary>
    readonly Dictionary<Size, LayoutData> layoutDataCache = new();

    public WrapLayout()
    {
        var style = _defaultStyleService?.GetDefaultStyle<WrapLayout>(this);

        if (style != null)
            Style = style;
    }

    #region Bindable property
    /// <summary>
    /// Changing either spacing invalidates layout, and that empties the cache as well.
    /// </summary>
    public static readonly BindableProperty ColumnSpacingProperty = BindableProperty.Create(nameof(ColumnSpacing), typeof(double), typeof(WrapLayout), 5.0,
                                                                             propertyChanged: (bindable, oldvalue, newvalue) => ((WrapLayout)bindable).InvalidateLayout());
    public double ColumnSpacing
    {
        get => (double)GetValue(ColumnSpacingProperty);
        set => SetValue(ColumnSpacingProperty, value);
    }

    public static readonly BindableProperty RowSpacingProperty = BindableProperty.Create(nameof(RowSpacing), typeof(double), typeof(WrapLayout), 5.0,
                                                                             propertyChanged: (bindable, oldvalue, newvalue) => ((WrapLayout)bindable).InvalidateLayout());
    public double RowSpacing
    {
        get => (double)GetValue(RowSpacingProperty);
        set => SetValue(RowSpacingProperty, value);
    }

    #endregion

    #region Layout

    /// <inheritdoc cref="IView.Measure"/>
    protected override SizeRequest OnMeasure(double widthConstraint, double heightConstraint)
    {
        LayoutData layoutData = GetLayoutData(widthConstraint, heightConstraint);

        if (layoutData.VisibleChildCount == 0)
            return new();

        // Example: 5 columns of 62 wide with spacing 5 give 62*5 + 5*4 = 330.
        var size = new Size(layoutData.CellSize.Width * layoutData.Columns + ColumnSpacing * (layoutData.Columns - 1),
                               layoutData.CellSize.Height * layoutData.Rows + RowSpacing * (layoutData.Rows - 1));

        return new SizeRequest(size);
    }

    /// <inheritdoc cref="Microsoft.Maui.Controls.Compatibility.Layout.LayoutChildren"/>
    protected override void LayoutChildren(double x, double y, double width, double height)
    {
        LayoutData layoutData = GetLayoutData(width, height);

        if (layoutData.VisibleChildCount == 0)
            return;

        double childX = x;

        double childHeight = y;

        int row = 0;
        int col = 0;

        foreach (View child in Children)
        {
            // Hidden children get no cell and leave no gap.
            if (!child.IsVisible)
                continue;

            Microsoft.Maui.Controls.Compatibility.Layout.LayoutChildIntoBoundingRegion(child, new Rect(new Point(childX, childHeight), layoutData.CellSize));

            // Once Columns cells are placed in a row, x returns to the left edge and y moves down
            // by one cell height plus RowSpacing.
            if (++col == layoutData.Columns)
            {
                col = 0;
                row++;

                childX = x;
                childHeight += RowSpacing + layoutData.CellSize.Height;
            }
            else
                childX += ColumnSpacing + layoutData.CellSize.Width;
        }
    }

    LayoutData GetLayoutData(double width, double height)
    {
        Size size = new(width, height);

        // Has the LayoutData already been calculated?
        if (layoutDataCache.ContainsKey(size))
            return layoutDataCache[size];


        int visibleChildCount = 0;
        Size maxChildSize = new();

        // Enumerate through the children.
        foreach (View child in Children)
        {
            if (!child.IsVisible)
                continue;

            visibleChildCount++;

            // Get cell size based on maximum size of child.
            SizeRequest childSize = child.Measure(double.PositiveInfinity, double.PositiveInfinity);
            maxChildSize.Width = Math.Max(maxChildSize.Width, childSize.Request.Width);
            maxChildSize.Height = Math.Max(maxChildSize.Height, childSize.Request.Height);
        }

        if (visibleChildCount == 0)
        {
            // The empty result is cached too, so the children are not measured again for this size
            // until the cache is cleared.
            layoutDataCache.Add(size, new());
            return new();
        }

        // Calculate numbers of rows and columns.
        int columns, rows;
        // With unbounded width, all visible children go in a single row.
        if (double.IsPositiveInfinity(width))
        {
            columns = visibleChildCount;
            rows = 1;
        }
        else
        {
            // Counts how many cells of the widest child fit. One spacing is added to the width
            // because n cells have only n-1 gaps. Example: width 330, spacing 5 and widest child
            // 60 give 335/65 = 5.15, truncated to 5 columns; 12 children then need (12+4)/5 = 3
            // rows.
            columns = (int)((width + ColumnSpacing) / (maxChildSize.Width + ColumnSpacing));
            columns = Math.Max(1, columns);
            rows = (visibleChildCount + columns - 1) / columns;
        }

        // Calculate the cell size based on the calculated rows and columns
        Size cellSize = new();

        if (double.IsPositiveInfinity(width))
            cellSize.Width = maxChildSize.Width;
        else
            cellSize.Width = (width - ColumnSpacing * (columns - 1)) / columns;

        if (double.IsPositiveInfinity(height))
            cellSize.Height = maxChildSize.Height;
        else
            cellSize.Height = (height - RowSpacing * (rows - 1)) / rows;

        LayoutData layoutData = new(visibleChildCount, cellSize, rows, columns);
        layoutDataCache.Add(size, layoutData);
        return layoutData;
    }

    /// <inheritdoc cref="VisualElement.InvalidateLayout" />
    protected override void InvalidateLayout()
    {
        base.InvalidateLayout();
        layoutDataCache.Clear();
    }

    /// <inheritdoc cref="Microsoft.Maui.Controls.Compatibility.Layout.OnChildMeasureInvalidated()" />
    protected override void OnChildMeasureInvalidated()
    {
        base.OnChildMeasureInvalidated();
        layoutDataCache.Clear();
    }
    #endregion
}
