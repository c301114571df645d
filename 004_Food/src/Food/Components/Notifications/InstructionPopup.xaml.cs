/*
 * A view that starts hidden and shows its inner content beside a pointing arrow, and lets a caller
 * await the user's answer. ArrowLocation drives OnArrowLocationChanged, which sets the arrow's
 * grid row, column and rotation. ShowAsync animates the view in under a lock, stores a fresh
 * TaskCompletionSource in _tcs, and waits on it outside the lock. ResolveAsync or RejectAsync
 * animate the view out and complete that source with true or false. A second ShowAsync while one
 * is pending cancels the earlier wait first.
 */
using JalbeRa;
using JalbeRa.Controls;
using JalbeRa.Controls.Extensions;
using JalbeRa.Helpers;
using Food.Definitions.Enums;

namespace Food.Components.Notifications;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class InstructionPopup : CustomContentView
{
    #region Properties

    #region Arrow

    public static readonly BindableProperty ArrowLocationProperty =
        BindableProperty<InstructionPopup>.Create<ArrowLocationEnum>(
            x => x.ArrowLocation, defaultBindingMode: BindingMode.OneWay, propertyChanged: (p, _, _) => p.OnArrowLocationChanged());
    public ArrowLocationEnum ArrowLocation
    {
        get => (ArrowLocationEnum)GetValue(ArrowLocationProperty);
        set
        {
            // Skips unchanged values. OnArrowLocationChanged is also the property-changed
            // callback, so values set through bindings or styles still move the arrow. Running it
            // twice is harmless because it only assigns fixed values.
            if (ArrowLocation == value) return;
            SetValue(ArrowLocationProperty, value);
            OnArrowLocationChanged();
        }
    }

    #endregion Arrow

    #region Content

    public static readonly BindableProperty InnerContentProperty =
        BindableProperty<InstructionPopup>.Create<View>(
            x => x.InnerContent, defaultBindingMode: BindingMode.OneWay);
    public View InnerContent
    {
        get => (View)GetValue(InnerContentProperty);
        set => SetValue(InnerContentProperty, value);
    }

    #endregion Content

    #endregion Properties
}

public partial class InstructionPopup
{
    #region Properties

    /// <summary>
    /// The result source of the showing that is being awaited, or null when none is pending.
    /// ShowAsync and CloseAsync both read and replace it, only while holding _lock.
    /// </summary>
    private TaskCompletionSource<bool> _tcs;
    /// <summary>
    /// Keeps show and close from interleaving, so the animations and the swap of _tcs never
    /// overlap.
    /// </summary>
    private readonly AsyncLock _lock = new(1);

    public static readonly BindableProperty ArrowMarginProperty =
        BindableProperty<InstructionPopup>.Create<Thickness>(
            x => x.ArrowMargin, defaultBindingMode: BindingMode.OneWay);
    public Thickness ArrowMargin
    {
        get => (Thickness)GetValue(ArrowMarginProperty);
        set => SetValue(ArrowMarginProperty, value);
    }

    public static readonly BindableProperty ArrowVerticalAlignmentProperty =
        BindableProperty<InstructionPopup>.Create<LayoutOptions>(
            x => x.ArrowVerticalAlignment, Microsoft.Maui.Controls.LayoutOptions.Center, defaultBindingMode: BindingMode.OneWay);
    public LayoutOptions ArrowVerticalAlignment
    {
        get => (LayoutOptions)GetValue(ArrowVerticalAlignmentProperty);
        set => SetValue(ArrowVerticalAlignmentProperty, value);
    }

    public static readonly BindableProperty ArrowHorizontalAlignmentProperty =
        BindableProperty<InstructionPopup>.Create<LayoutOptions>(
            x => x.ArrowHorizontalAlignment, Microsoft.Maui.Controls.LayoutOptions.Center, defaultBindingMode: BindingMode.OneWay);
    public LayoutOptions ArrowHorizontalAlignment
    {
        get => (LayoutOptions)GetValue(ArrowHorizontalAlignmentProperty);
        set => SetValue(ArrowHorizontalAlignmentProperty, value);
    }

    /// <summary>
    /// The defaults (row 0, column 1, rotation 0) match the Up placement.
    /// </summary>
    private static readonly BindableProperty ArrowColumnProperty =
        BindableProperty<InstructionPopup>.Create<int>(
            x => x.ArrowColumn, 1, defaultBindingMode: BindingMode.OneWay);
    public int ArrowColumn
    {
        get => (int)GetValue(ArrowColumnProperty);
        set => SetValue(ArrowColumnProperty, value);
    }

    private static readonly BindableProperty ArrowRowProperty =
        BindableProperty<InstructionPopup>.Create<int>(
            x => x.ArrowRow, defaultBindingMode: BindingMode.OneWay);
    public int ArrowRow
    {
        get => (int)GetValue(ArrowRowProperty);
        set => SetValue(ArrowRowProperty, value);
    }

    private static readonly BindableProperty ArrowRotationProperty =
        BindableProperty<InstructionPopup>.Create<double>(
            x => x.ArrowRotation, defaultBindingMode: BindingMode.OneWay);
    public double ArrowRotation
    {
        get => (double)GetValue(ArrowRotationProperty);
        set => SetValue(ArrowRotationProperty, value);
    }

    #endregion Properties

    #region Constructors

    public InstructionPopup()
    {
        // Stays hidden until ShowAsync plays its entrance animation.
        IsVisible = false;
        InitializeComponent();
    }

    #endregion Constructors

    #region Methods

    /// <summary>
    /// Places the arrow in a row and column from 0 to 2, with a rotation in degrees. For example,
    /// Left gives row 1, column 0, rotation 270, and Right gives row 1, column 2, rotation 90. Any
    /// other enum value leaves the previous placement.
    /// </summary>
    public void OnArrowLocationChanged()
    {
        switch (ArrowLocation)
        {
            case ArrowLocationEnum.Up:
                {
                    ArrowRow = 0;
                    ArrowColumn = 1;
                    ArrowRotation = 0;
                }
                break;
            case ArrowLocationEnum.Down:
                {
                    ArrowRow = 2;
                    ArrowColumn = 1;
                    ArrowRotation = 180;
                }
                break;
            case ArrowLocationEnum.Left:
                {
                    ArrowRow = 1;
                    ArrowColumn = 0;
                    ArrowRotation = 270;
                }
                break;
            case ArrowLocationEnum.Right:
                {
                    ArrowRow = 1;
                    ArrowColumn = 2;
                    ArrowRotation = 90;
                }
                break;
        }
    }

    public async Task<bool> ShowAsync()
    {
        var result = false;
        await HandleExceptionAsync(async () =>
        {
            TaskCompletionSource<bool> tcs;
            using (await _lock.LockAsync())
            {
                // Cancels a wait still pending from an earlier showing, so that caller does not
                // hang forever.
                _tcs?.TrySetCanceled();
                // Keeps a local reference so this call awaits its own source even if a later call
                // replaces _tcs.
                tcs = _tcs = new TaskCompletionSource<bool>();

                var animation = Transitions.GentleScaleInFadeIn;
                // Applies frame 0 before becoming visible, so the view does not flash at full
                // size.
                animation(this, 0);
                IsVisible = true;
                await this.AnimateAsync("toggle", (i) => animation(this, i));
            }
            // Awaited after the lock is released. Otherwise CloseAsync could never take the lock
            // to complete it.
            result = await tcs.Task;
        });
        return result;
    }

    protected async Task CloseAsync(bool result)
    {
        await HandleExceptionAsync(async () =>
        {
            TaskCompletionSource<bool> tcs;
            using (await _lock.LockAsync())
            {
                // Takes and clears the source inside the lock. Closing with nothing pending still
                // animates out, and the null check below then skips the result.
                tcs = _tcs;
                _tcs = null;

                var animation = Transitions.Reversed(Transitions.GentleScaleInFadeIn);
                await this.AnimateAsync("toggle", (i) => animation(this, i));
                IsVisible = false;
            }
            // Completed only after the view is hidden, so the awaiting ShowAsync resumes once the
            // popup is gone.
            tcs?.TrySetResult(result);
        });
    }

    /// <summary>
    /// Closes and makes the pending ShowAsync return true.
    /// </summary>
    public Task ResolveAsync() => CloseAsync(true);

    /// <summary>
    /// Closes and makes the pending ShowAsync return false.
    /// </summary>
    public Task RejectAsync() => CloseAsync(false);

    #endregion Methods
}
