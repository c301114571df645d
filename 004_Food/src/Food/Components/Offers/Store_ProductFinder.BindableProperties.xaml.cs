/*
 * Exposes four bindable properties (a store, two lists of schedule views and an open flag) that
 * bindings or XAML can set on this content view. Each property getter and setter reads and writes
 * through the view's bindable-property store, using a static key registered with this view as its
 * owner type, so the values take part in MAUI binding and change notification.
 */
using JalbeRa;
using JalbeRa.Controls;
using Microsoft.Maui.Controls.Xaml;
using Food.Components.Stores;
using Food.Application.ViewModels.Offers;
using Food.Application.ViewModels.Stores;
using Food.Extensions;

namespace Food.Components.Offers;


public partial class Store_ProductFinder : CustomContentView
{

    public StoreViewModel UserStore
    {
        get => (StoreViewModel)GetValue(UserStoreProperty);
        set => SetValue(UserStoreProperty, value);
    }
    /// <summary>
    /// Registered with a null default, so UserStore reads as null until a value is set or bound.
    /// </summary>
    static readonly BindableProperty UserStoreProperty =
        BindableProperty.Create(nameof(UserStore), typeof(StoreViewModel), typeof(Store_ProductFinder), default(StoreViewModel));



    public IReadOnlyList<View> ScheduleParts
    {
        get => (IReadOnlyList<View>)GetValue(SchedulePartsProperty);
        set => SetValue(SchedulePartsProperty, value);
    }
    /// <summary>
    /// The default is null rather than an empty list, so code reading ScheduleParts must allow for
    /// null.
    /// </summary>
    static readonly BindableProperty SchedulePartsProperty =
        BindableProperty.Create(nameof(ScheduleParts), typeof(IReadOnlyList<View>), typeof(Store_ProductFinder), default(IReadOnlyList<View>));

    public IReadOnlyList<View> StoreWithoutProductFinderScheduleParts
    {
        get => (IReadOnlyList<View>)GetValue(StoreWithoutProductFinderSchedulePartsProperty);
        set => SetValue(StoreWithoutProductFinderSchedulePartsProperty, value);
    }
    /// <summary>
    /// Registered under its own key, so this list is stored and changed apart from ScheduleParts.
    /// </summary>
    static readonly BindableProperty StoreWithoutProductFinderSchedulePartsProperty =
        BindableProperty.Create(nameof(StoreWithoutProductFinderScheduleParts), typeof(IReadOnlyList<View>), typeof(Store_ProductFinder), default(IReadOnlyList<View>));

    public bool IsStoreOpen
    {
        get => (bool)GetValue(IsStoreOpenProperty);
        set => SetValue(IsStoreOpenProperty, value);
    }
    /// <summary>
    /// The false default means the unboxing cast in the IsStoreOpen getter always has a value, even
    /// when nothing was set.
    /// </summary>
    static readonly BindableProperty IsStoreOpenProperty =
       BindableProperty.Create(nameof(IsStoreOpen), typeof(bool), typeof(Store_ProductFinder), false);
}
