/*
 * Pairs a picker value with the text shown for it, so a picker can show labels yet hand back typed
 * values.
 */
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Account;

public class PickerItemViewModel<T>(T value, string display) : BaseViewModel
{
    public T      Value        { get; } = value;
    /// <summary>
    /// A null label becomes empty, so ToString never returns null to the picker.
    /// </summary>
    public string DisplayValue { get; } = display ?? "";

    public override string ToString() => DisplayValue;

    public static implicit operator T(PickerItemViewModel<T> source) => source.Value;
}
