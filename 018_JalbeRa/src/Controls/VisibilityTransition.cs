/*
 * Attached properties that run an animation when an element's visibility changes. Setting the
 * nullable IsVisible calls OnIsVisibleChanged. For showing or hiding, that method picks the
 * transition, the duration and the easing. Each of these falls back to its shared property when
 * the specific one is not set. The method then makes the element visible and animates it under one
 * fixed animation name. When the animation finishes without being cancelled, the element is hidden
 * if needed and the callbacks run. A first assignment from the null default only changes IsVisible
 * directly, unless HasInitialTransition is true.
 */
namespace JalbeRa.Controls;

/// <summary>
/// Attached-Bindable-Properties for animating Visual-Elements on visibility changes.
/// </summary>
public static class VisibilityTransition {
    /// <summary>
    /// Nullable, so the unset null default differs from false; OnIsVisibleChanged treats any change
    /// away from null as a first assignment. For example, true, then null, then false makes the
    /// false snap with no animation when HasInitialTransition is off.
    /// </summary>
    public static readonly BindableProperty IsVisibleProperty =
        BindableProperty<VisualElement>.CreateAttached<bool?>(
            GetIsVisible,
            default(bool?),
            OnIsVisibleChanged,
            null,
            null,
            null,
            BindingMode.OneWay);

    public static bool? GetIsVisible(this VisualElement bindable) =>
        (bool?)bindable.GetValue(IsVisibleProperty);

    public static void SetIsVisible(this VisualElement bindable, bool? value) =>
        bindable.SetValue(IsVisibleProperty, value);

    /// <summary>
    /// Set to <see langword="true"/> to initially animate initially. False by default.
    /// </summary>
    public static readonly BindableProperty HasInitialTransitionProperty =
        BindableProperty<VisualElement>.CreateAttached<bool>(
            GetHasInitialTransition,
            false,
            null,
            null,
            null,
            null,
            BindingMode.OneWay);

    public static bool GetHasInitialTransition(this VisualElement bindable) =>
        (bool)bindable.GetValue(HasInitialTransitionProperty);

    public static void SetHasInitialTransition(this VisualElement bindable, bool value) =>
        bindable.SetValue(HasInitialTransitionProperty, value);

    /// <summary>
    /// The <see cref="Transition"/> for both showing and hiding. It can be overriden with
    /// <see cref="TransitionInProperty"/> and <see cref="TransitionOutProperty"/> individually.
    /// </summary>
    public static readonly BindableProperty TransitionProperty =
        BindableProperty<VisualElement>.CreateAttached<Transition>(
            GetTransition,
            (bindable) => Transitions.OpacityIn,
            null,
            null,
            null,
            null,
            BindingMode.OneWay);
    public static Transition GetTransition(this VisualElement bindable) =>
        (Transition)bindable.GetValue(TransitionProperty);
    public static void SetTransition(this VisualElement bindable, Transition value) =>
        bindable.SetValue(TransitionProperty, value);

    /// <summary>
    /// The <see cref="Transition"/> for showing.
    /// <para>Note: Fallback is the <see cref="TransitionProperty"/></para>
    /// </summary>
    public static readonly BindableProperty TransitionInProperty =
        BindableProperty<VisualElement>.CreateAttached<Transition>(
            GetTransitionIn,
            (Transition?)null,
            null,
            null,
            null,
            null,
            BindingMode.OneWay);
    /// <summary>
    /// IsSet separates an explicit value from the null default, so an unset TransitionIn falls
    /// through to TransitionProperty.
    /// </summary>
    public static Transition GetTransitionIn(this VisualElement bindable) =>
        (Transition)bindable.GetValue(bindable.IsSet(TransitionInProperty)
            ? TransitionInProperty
            : TransitionProperty);
    public static void SetTransitionIn(this VisualElement bindable, Transition value) =>
        bindable.SetValue(TransitionInProperty, value);


    /// <summary>
    /// The <see cref="Transition"/> for hiding.
    /// <para>Note: Fallback is the reverse of <see cref="TransitionProperty"/></para>
    /// </summary>
    public static readonly BindableProperty TransitionOutProperty =
        BindableProperty<VisualElement>.CreateAttached<Transition>(
            GetTransitionOut,
            (Transition?)null,
            null,
            null,
            null,
            null,
            BindingMode.OneWay);
    /// <summary>
    /// The fallback reverses the shared transition: with the default OpacityIn, hiding sets Opacity
    /// to 1 - i and fades from 1 to 0.
    /// </summary>
    public static Transition GetTransitionOut(this VisualElement bindable) =>
        bindable.IsSet(TransitionOutProperty)
        ? (Transition)bindable.GetValue(TransitionOutProperty)
        : ((Transition)bindable.GetValue(TransitionProperty)).Reversed();

    public static void SetTransitionOut(this VisualElement bindable, Transition value) =>
        bindable.SetValue(TransitionOutProperty, value);

    /// <summary>
    /// The duration in milliseconds. Default is 250ms.
    /// </summary>
    public static readonly BindableProperty DurationProperty =
        BindableProperty<VisualElement>.CreateAttached<uint>(
            GetDuration,
            (uint)250,
            null,
            null,
            null,
            null,
            BindingMode.OneWay);

    public static uint GetDuration(this VisualElement bindable) =>
        (uint)bindable.GetValue(DurationProperty);

    public static void SetDuration(this VisualElement bindable, uint value) =>
        bindable.SetValue(DurationProperty, value);

    /// <summary>
    /// The duration in milliseconds for showing.
    /// <para>Note: Fallback is the <see cref="DurationProperty"/></para>
    /// </summary>
    public static readonly BindableProperty DurationInProperty =
        BindableProperty<VisualElement>.CreateAttached<uint>(
            GetDurationIn,
            (uint)0,
            null,
            null,
            null,
            null,
            BindingMode.OneWay);

    public static uint GetDurationIn(this VisualElement bindable) =>
        (uint)bindable.GetValue(bindable.IsSet(DurationInProperty)
            ? DurationInProperty
            : DurationProperty);

    public static void SetDurationIn(this VisualElement bindable, uint value) =>
        bindable.SetValue(DurationInProperty, value);

    /// <summary>
    /// The duration in milliseconds for hiding.
    /// <para>Note: Fallback is the <see cref="DurationProperty"/></para>
    /// </summary>
    public static readonly BindableProperty DurationOutProperty =
        BindableProperty<VisualElement>.CreateAttached<uint>(
            GetDurationOut,
            (uint)0,
            null,
            null,
            null,
            null,
            BindingMode.OneWay);

    public static uint GetDurationOut(this VisualElement bindable) =>
        (uint)bindable.GetValue(bindable.IsSet(DurationOutProperty)
            ? DurationOutProperty
            : DurationProperty);

    public static void SetDurationOut(this VisualElement bindable, uint value) =>
        bindable.SetValue(DurationOutProperty, value);

    /// <summary>
    /// The <see cref="Easing"/> for both showing and hiding. Default is <see cref="Easing.Linear"/>.
    /// It can be overriden with <see cref="EasingInProperty"/> and <see cref="EasingOutProperty"/> individually.
    /// </summary>
    public static readonly BindableProperty EasingProperty =
        BindableProperty<VisualElement>.CreateAttached<Easing>(
            GetEasing,
            (bindable) => Easing.Linear,
            null,
            null,
            null,
            null,
            BindingMode.OneWay);

    public static Easing GetEasing(this VisualElement bindable) =>
        (Easing)bindable.GetValue(EasingProperty);

    public static void SetEasing(this VisualElement bindable, Easing value) =>
        bindable.SetValue(EasingProperty, value);

    /// <summary>
    /// The <see cref="Easing"/> for showing. Falls back to <see cref="EasingProperty"/>
    /// </summary>
    public static readonly BindableProperty EasingInProperty =
        BindableProperty<VisualElement>.CreateAttached<Easing>(
            GetEasingIn,
            (Easing?)null,
            null,
            null,
            null,
            null,
            BindingMode.OneWay);

    public static Easing GetEasingIn(this VisualElement bindable) =>
        (Easing)bindable.GetValue(bindable.IsSet(EasingInProperty)
            ? EasingInProperty
            : EasingProperty);

    public static void SetEasingIn(this VisualElement bindable, Easing value) =>
        bindable.SetValue(EasingInProperty, value);

    /// <summary>
    /// The <see cref="Easing"/> for hiding. Falls back to <see cref="EasingProperty"/>
    /// </summary>
    public static readonly BindableProperty EasingOutProperty =
        BindableProperty<VisualElement>.CreateAttached<Easing>(
            GetEasingOut,
            (Easing?)null,
            null,
            null,
            null,
            null,
            BindingMode.OneWay);

    public static Easing GetEasingOut(this VisualElement bindable) =>
        (Easing)bindable.GetValue(bindable.IsSet(EasingOutProperty)
            ? EasingOutProperty
            : EasingProperty);

    public static void SetEasingOut(this VisualElement bindable, Easing value) =>
        bindable.SetValue(EasingOutProperty, value);


    /// <summary>
    /// Runs after OnAppeared or OnDisappeared on every animated change that is not cancelled. It
    /// never runs for an unanimated first assignment.
    /// </summary>
    public static readonly BindableProperty OnTransitionedProperty =
        BindableProperty<VisualElement>.CreateAttached<Action<VisualElement>>(
            GetOnTransitioned,
            (Action<VisualElement>?)null,
            null,
            null,
            null,
            null,
            BindingMode.OneWay);

    public static Action<VisualElement>? GetOnTransitioned(this VisualElement bindable) =>
        (Action<VisualElement>?)bindable.GetValue(OnTransitionedProperty);

    public static void SetOnTransitioned(this VisualElement bindable, Action<VisualElement>? value) =>
        bindable.SetValue(OnTransitionedProperty, value);

    /// <summary>
    /// Invoked after a showing animation finishes uncancelled, after the last frame is applied and
    /// before OnTransitioned.
    /// </summary>
    public static readonly BindableProperty OnAppearedProperty =
        BindableProperty<VisualElement>.CreateAttached<Action<VisualElement>>(
            GetOnAppeared,
            (Action<VisualElement>?)null,
            null,
            null,
            null,
            null,
            BindingMode.OneWay);

    public static Action<VisualElement>? GetOnAppeared(this VisualElement bindable) =>
        (Action<VisualElement>?)bindable.GetValue(OnAppearedProperty);

    public static void SetOnAppeared(this VisualElement bindable, Action<VisualElement>? value) =>
        bindable.SetValue(OnAppearedProperty, value);

    /// <summary>
    /// Invoked after a hiding animation finishes uncancelled; IsVisible is already false at that
    /// point.
    /// </summary>
    public static readonly BindableProperty OnDisappearedProperty =
        BindableProperty<VisualElement>.CreateAttached<Action<VisualElement>>(
            GetOnDisappeared,
            (Action<VisualElement>?)null,
            null,
            null,
            null,
            null,
            BindingMode.OneWay);

    public static Action<VisualElement>? GetOnDisappeared(this VisualElement bindable) =>
        (Action<VisualElement>?)bindable.GetValue(OnDisappearedProperty);

    public static void SetOnDisappeared(this VisualElement bindable, Action<VisualElement>? value) =>
        bindable.SetValue(OnDisappearedProperty, value);

    /// <summary>
    /// Registered as the change callback of IsVisibleProperty. It chooses between snapping and
    /// animating from the old value and HasInitialTransition. A null new value leaves the element
    /// as it is.
    /// </summary>
    public static void OnIsVisibleChanged(
        this VisualElement bindable,
        bool? oldValue,
        bool? newValue)
    {
        // A first assignment without an initial transition snaps. The abort stops an animation
        // left from before a reset to null. Otherwise that animation would finish later and could
        // set IsVisible back to false.
        if (!oldValue.HasValue && !bindable.GetHasInitialTransition()) {
            if (newValue.HasValue) {
                bindable.AbortAnimation(nameof(VisibilityTransition));
                bindable.IsVisible = newValue.Value;
            }
        } else {
            // A null new value does nothing here, so any running animation keeps going.
            if (newValue.HasValue) {
                var animation = newValue.Value
                    ? bindable.GetTransitionIn()
                    : bindable.GetTransitionOut();
                // The element is made visible for hiding too, so the out transition can be seen;
                // it is hidden only once that animation ends.
                bindable.IsVisible = true;

                // Using the same name for every change means a new change replaces a running one.
                // The callback receives i from 0 to 1 over the chosen milliseconds, shaped by the
                // easing.
                bindable.Animate(
                    name: nameof(VisibilityTransition),
                    callback: (i) => animation(bindable, i),
                    length: newValue.Value
                        ? bindable.GetDurationIn()
                        : bindable.GetDurationOut(),
                    easing: newValue.Value
                        ? bindable.GetEasingIn()
                        : bindable.GetEasingOut(),
                    finished: (i, cancelled) => {
                        // A cancelled transition leaves the element to the change that replaced it.
                        if (cancelled) {
                            return;
                        }
                        // Applies the transition once more with the value given to finished. This
                        // happens before visibility and the callbacks act on the element.
                        animation(bindable, i);
                        // Hiding waits until the out animation ends, so the element stays on
                        // screen while it fades, scales or slides away.
                        if (!newValue.Value) {
                            bindable.IsVisible = false;
                        }
                        (newValue.Value
                            ? bindable.GetOnAppeared()
                            : bindable.GetOnDisappeared())?.Invoke(bindable);
                        // Runs after the direction-specific callback, for both showing and hiding.
                        bindable.GetOnTransitioned()?.Invoke(bindable);
                    }
                );
            }
        }
    }
}
