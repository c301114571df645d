using System;
using System.Linq.Expressions;

namespace Microsoft.Maui.Controls;

/// <summary>
/// Typed wrappers over the untyped bindable property factory. TTarget is both the registered
/// declaring type and the type every callback receives.
/// </summary>
public static class BindableProperty<TTarget>
    where TTarget : BindableObject
{
    public delegate TValue CoerceValueDelegate<TValue>(TTarget target, object value);

    public delegate void OnChangedDelegate<TValue>(TTarget target, TValue oldValue, TValue newValue);

    public delegate void OnChangingDelegate<TValue>(TTarget target, TValue oldValue, TValue newValue);

    public delegate TValue ValueCreatorDelegate<TValue>(TTarget target);

    public delegate bool ValidateDelegate<TValue>(TTarget target, TValue value);

    /// <summary>Creates a bindable property.</summary>
    /// <param name="accessor">The accessor member expression.</param>
    /// <param name="defaultValue">The default value for the property.</param>
    /// <param name="propertyChanged">Specify a delegate to be called after the property is changed.</param>
    /// <param name="onChanging">Specify a delegate to be called before the property is changed.</param>
    /// <param name="validateValue">Specify a delegate to be called when a value is provided but before it is set.</param>
    /// <param name="coerceValue">Specify a delegate to be called when a value is provided but after it has been validated.</param>
    /// <param name="defaultBindingMode">Specify a default mode for any binding that uses this property.</param>
    /// <typeparam name="TValue">The type of the property.</typeparam>
    /// <returns>The bindable property.</returns>
    [System.Runtime.CompilerServices.OverloadResolutionPriority(1)]
    public static BindableProperty Create<TValue>(Expression<Func<TTarget, TValue>> accessor, TValue defaultValue = default(TValue), OnChangedDelegate<TValue> propertyChanged = null, OnChangingDelegate<TValue> onChanging = null, ValidateDelegate<TValue> validateValue = null, CoerceValueDelegate<TValue> coerceValue = null, BindingMode defaultBindingMode = BindingMode.OneWay) =>
        Build(accessor, defaultValue, null, propertyChanged, onChanging, validateValue, coerceValue, defaultBindingMode);

    /// <summary>Creates a bindable property whose binding mode comes second.</summary>
    public static BindableProperty Create<TValue>(Expression<Func<TTarget, TValue>> accessor, BindingMode defaultBindingMode, TValue defaultValue = default(TValue)) =>
        Build(accessor, defaultValue, defaultBindingMode: defaultBindingMode);

    /// <summary>Creates a bindable property.</summary>
    /// <param name="accessor">The accessor member expression.</param>
    /// <param name="defaultValueCreator">Specify a delegate for calculating the default value for the property.</param>
    /// <param name="propertyChanged">Specify a delegate to be called after the property is changed.</param>
    /// <param name="onChanging">Specify a delegate to be called before the property is changed.</param>
    /// <param name="validateValue">Specify a delegate to be called when a value is provided but before it is set.</param>
    /// <param name="coerceValue">Specify a delegate to be called when a value is provided but after it has been validated.</param>
    /// <param name="defaultBindingMode">Specify a default mode for any binding that uses this property.</param>
    /// <typeparam name="TValue">The type of the property.</typeparam>
    /// <returns>The bindable property.</returns>
    public static BindableProperty Create<TValue>(Expression<Func<TTarget, TValue>> accessor, ValueCreatorDelegate<TValue> defaultValueCreator, OnChangedDelegate<TValue> propertyChanged = null, OnChangingDelegate<TValue> onChanging = null, ValidateDelegate<TValue> validateValue = null, CoerceValueDelegate<TValue> coerceValue = null, BindingMode defaultBindingMode = BindingMode.OneWay) =>
        Build(accessor, default, defaultValueCreator, propertyChanged, onChanging, validateValue, coerceValue, defaultBindingMode);

    /// <summary>
    /// Shared by both Create overloads. Each overload supplies only one of defaultValue or
    /// defaultValueCreator, and the other stays default or null.
    /// </summary>
    static BindableProperty Build<TValue>(Expression<Func<TTarget, TValue>> accessor, TValue defaultValue = default(TValue), ValueCreatorDelegate<TValue> defaultValueCreator = null, OnChangedDelegate<TValue> onChanged = null, OnChangingDelegate<TValue> onChanging = null, ValidateDelegate<TValue> validateValue = null, CoerceValueDelegate<TValue> coerceValue = null, BindingMode defaultBindingMode = BindingMode.OneWay)
    {
        // The body must be a plain member access such as x => x.Title, which yields "Title". Any
        // other shape, including a conversion wrapped around the member, fails this cast with
        // InvalidCastException.
        var propertyName       = ((MemberExpression)accessor.Body).Member.Name;
        var propertyType       = typeof(TValue);
        var declaringType      = typeof(TTarget);
        var bindingMode        = defaultBindingMode;

        // Each wrapper casts the bindable object to TTarget, so using the property on an unrelated
        // type throws InvalidCastException.
        BindableProperty.CreateDefaultValueDelegate? createdefaultValueCreator = defaultValueCreator == null ? null : x => defaultValueCreator((TTarget)x);

        // A null old or new value becomes default(TValue), so a value-type property reports 0 or
        // false instead of null. A stored value of another type throws InvalidCastException here.
        BindableProperty.BindingPropertyChangedDelegate? bindingPropertyChanged = onChanged == null ? null : (target, old, @new) => onChanged((TTarget)target, old == null ? default(TValue) : (TValue)old, @new == null ? default(TValue) : (TValue)@new);

        BindableProperty.BindingPropertyChangingDelegate? bindingPropertyChanging = onChanging == null ? null : (target, old, @new) => onChanging((TTarget)target, old == null ? default(TValue) : (TValue)old, @new == null ? default(TValue) : (TValue)@new);

        // As with change callbacks, null is validated as default(TValue).
        BindableProperty.ValidateValueDelegate? validateValueDelegate = validateValue == null ? null : (target, value) => validateValue((TTarget)target, value == null ? default(TValue) : (TValue)value);

        // The incoming value is passed through uncast, which is why the typed coerce delegate
        // takes object. The returned TValue is boxed back for the framework.
        BindableProperty.CoerceValueDelegate? coerceValueDelegate = coerceValue == null ? null : (target, value) => coerceValue((TTarget)target, value!);

        // Callbacks left null stay null, so the framework skips them rather than calling an empty
        // wrapper.
        return Microsoft.Maui.Controls.BindableProperty.Create(propertyName, propertyType, declaringType, defaultValue, bindingMode, validateValueDelegate, bindingPropertyChanged, bindingPropertyChanging, coerceValueDelegate, createdefaultValueCreator);
    }

    /// <summary>
    /// The getter is passed as a method group, and its name must be "Get" followed by the property
    /// name.
    /// </summary>
    public static BindableProperty CreateAttached<TValue>(Func<TTarget, TValue> accessor, TValue defaultValue = default(TValue), OnChangedDelegate<TValue> onChanged = null, OnChangingDelegate<TValue> onChanging = null, ValidateDelegate<TValue> validateValue = null, CoerceValueDelegate<TValue> coerceValue = null, BindingMode defaultBindingMode = BindingMode.OneWay) =>
        BuildAttached(accessor, defaultValue, null, onChanged, onChanging, validateValue, coerceValue, defaultBindingMode);

    public static BindableProperty CreateAttached<TValue>(Func<TTarget, TValue> accessor, ValueCreatorDelegate<TValue> defaultValueCreator, OnChangedDelegate<TValue> onChanged = null, OnChangingDelegate<TValue> onChanging = null, ValidateDelegate<TValue> validateValue = null, CoerceValueDelegate<TValue> coerceValue = null, BindingMode defaultBindingMode = BindingMode.OneWay) =>
        BuildAttached(accessor, default, defaultValueCreator, onChanged, onChanging, validateValue, coerceValue, defaultBindingMode);

    static BindableProperty BuildAttached<TValue>(Func<TTarget, TValue> accessor, TValue defaultValue = default(TValue), ValueCreatorDelegate<TValue> defaultValueCreator = null, OnChangedDelegate<TValue> onChanged = null, OnChangingDelegate<TValue> onChanging = null, ValidateDelegate<TValue> validateValue = null, CoerceValueDelegate<TValue> coerceValue = null, BindingMode defaultBindingMode = BindingMode.OneWay)
    {
        // The accessor is never invoked; only its method name is used. The first three characters
        // are dropped without checking the prefix, so GetIsActive gives "IsActive", and a name
        // shorter than three characters throws ArgumentOutOfRangeException.
        var propertyName       = accessor.Method.Name.Remove(0, "Get".Length);
        var propertyType       = typeof(TValue);
        var declaringType      = typeof(TTarget);
        var bindingMode        = defaultBindingMode;

        BindableProperty.CreateDefaultValueDelegate? createdefaultValueCreator = defaultValueCreator == null ? null : x => defaultValueCreator((TTarget)x);

        BindableProperty.BindingPropertyChangedDelegate? bindingPropertyChanged = onChanged == null ? null : (target, old, @new) => onChanged((TTarget)target, old == null ? default(TValue) : (TValue)old, @new == null ? default(TValue) : (TValue)@new);

        BindableProperty.BindingPropertyChangingDelegate? bindingPropertyChanging = onChanging == null ? null : (target, old, @new) => onChanging((TTarget)target, old == null ? default(TValue) : (TValue)old, @new == null ? default(TValue) : (TValue)@new);

        BindableProperty.ValidateValueDelegate? validateValueDelegate = validateValue == null ? null : (target, value) => validateValue((TTarget)target, value == null ? default(TValue) : (TValue)value);

        BindableProperty.CoerceValueDelegate? coerceValueDelegate = coerceValue == null ? null : (target, value) => coerceValue((TTarget)target, value!);

        // The declaring type registered is TTarget, not the type that holds the getter.
        return Microsoft.Maui.Controls.BindableProperty.CreateAttached(propertyName, propertyType, declaringType, defaultValue, bindingMode, validateValueDelegate, bindingPropertyChanged, bindingPropertyChanging, coerceValueDelegate, createdefaultValueCreator);
    }
}
