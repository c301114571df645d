/*
 * Holds one feature toggle as a label, a key and a boolean value, and each raises a change
 * notification only when it is set to a different value.
 */
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.FeatureToggles;

public class FeatureToggleViewModel : BaseViewModel
{
    private string _label;
    private string _key;
    private bool _value;

    public string Label
    {
        get => _label;
        set
        {
            // String != compares content, so assigning an equal string raises nothing.
            if (_label != value)
            {
                _label = value;
                RaisePropertyChanged(nameof(Label));
            }
        }
    }

    public string Key
    {
        get => _key;
        set
        {
            if (_key != value)
            {
                _key = value;
                RaisePropertyChanged(nameof(Key));
            }
        }
    }

    public bool Value
    {
        get => _value;
        set
        {
            if (_value != value)
            {
                _value = value;
                RaisePropertyChanged(nameof(Value));
            }
        }
    }
}
