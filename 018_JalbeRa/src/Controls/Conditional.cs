/*
 * Shows the view built from Template only while this control is visible, and caches that view in
 * _rendered so it is reused when the control is shown again. Visibility and template changes
 * follow the same order: notify descendants they disappeared, then refresh Content through
 * UpdateAsync, then notify descendants they appeared.
 */
using System.Threading.Tasks;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using JalbeRa.Controls;

namespace JalbeRa.Controls;

/// <summary>
/// Renders a DataTemplate while the view is visible.
/// </summary>
public class Conditional : CustomContentView
{
    /// <summary>
    /// Null means UpdateAsync must build the view again the next time the control is visible.
    /// </summary>
    protected View _rendered = null;

    public Conditional()
    {
        IsVisible = false;
    }

    protected override async Task OnCustomAppearing()
    {
        await HandleExceptionAsync(async () =>
        {
            // Only the first appearance of an instance builds; later appearances keep the existing
            // Content.
            if (_firstTimeForInstance)
                await UpdateAsync();
        });
    }

    public static readonly BindableProperty TemplateProperty =
        BindableProperty<Conditional>.Create<DataTemplate>(
            x => x.Template,
            default(DataTemplate),
            (x, o, n) => x.Template_Changed()
        );

    public DataTemplate Template
    {
        get { return (DataTemplate)GetValue(TemplateProperty); }
        set { SetValue(TemplateProperty, value); }
    }

    public static readonly BindableProperty DeleteOnInvisibleProperty =
        BindableProperty<Conditional>.Create<bool>(
            x => x.DeleteOnInvisible,
            false,
            (x, _, delete) =>
            {
                if (delete && !x.IsVisible && x._rendered != null)
                    x._rendered = null;
            });

    public bool DeleteOnInvisible
    {
        get { return (bool)GetValue(DeleteOnInvisibleProperty); }
        set { SetValue(DeleteOnInvisibleProperty, value); }
    }

    protected async void Template_Changed()
    {
        if (IsVisible)
            await NotifyDescendants_Disappeared();

        // Clearing the cache forces the new template to be used; while hidden, UpdateAsync only
        // sets Content to null.
        _rendered = null;
        await UpdateAsync();

        if (IsVisible)
            await NotifyDescendants_Appeared();
    }

    protected override async void OnPropertyChanged([System.Runtime.CompilerServices.CallerMemberName] string propertyName = null)
    {
        base.OnPropertyChanged(propertyName);

        if (propertyName == IsVisibleProperty.PropertyName)
        {
            if (!IsVisible)
            {
                await NotifyDescendants_Disappeared();
                // Without this flag the hidden view stays cached and comes back unchanged when
                // shown.
                if (DeleteOnInvisible)
                    _rendered = null;
            }

            await UpdateAsync();

            if (IsVisible)
                await NotifyDescendants_Appeared();
        }
    }

    protected async Task UpdateAsync()
    {
        // Visible with a cache reuses it, visible without one builds and caches it, and hidden
        // yields null but leaves the cache alone.
        View content = IsVisible ? _rendered ?? (_rendered = await RenderAsync()) : null;
        // The view may have been created on a worker thread, so Content is assigned on the main
        // thread.
        await _threadService.InvokeOnMainThreadAsync(() =>
        {
            Content = content;
        });
    }

    /// <summary>
    /// Creates the view on a background thread.
    /// </summary>
    /// <returns>The task.</returns>
    protected Task<View> RenderAsync()
    {
        return Task.Run(() => (View)Template?.CreateContent());
    }
}
