/*
 * A variant of the stepper input, configured from a product's add-to-cart model that supplies the
 * minimum, maximum, step and text formatter. Increment and Decrement move the quantity by that
 * step. The setter stores the value as given and raises changes for the quantity and for the
 * glyph, text and button properties computed from it.
 */
using Food.Resources;
using JalbeRa.ViewModels;
using Food.Definitions.Models.Products;
using Food.Application.Extensions;

namespace Food.Application.ViewModels.Input;

public class OffersViewBoundIncrementalInputViewModel : BaseViewModel
{
    protected int _quantity;
    protected int _step;
    protected Formatter _formatter;

    /// <summary>
    /// The formatter parameter is ignored; the model supplies it. The quantity starts at the
    /// model's minimum; without a model it stays at 0, as the product cannot be added.
    /// </summary>
    public OffersViewBoundIncrementalInputViewModel(ProductModel.AddToCartModel model, Formatter formatter = null)
    {
        Minimum = model?.MinQuantity ?? 0;
        // Without a model, both bounds are 0 and the step falls back to 1.
        Maximum = model?.MaxQuantity ?? 0;
        _step = model?.IncrementQuantity ?? 1;
        _formatter = model.GetFormatter();
        _quantity = model?.MinQuantity ?? 0;
    }

    public int Minimum { get; }

    public int Maximum { get; }

    public int Quantity
    {
        get => _quantity;
        set
        {
            if (value != _quantity)
            {
                _quantity = value;

                RaisePropertyChanged(nameof(Quantity));
                RaisePropertyChanged(nameof(DecrementButtonGlyph));
                RaisePropertyChanged(nameof(IsIncrementButtonEnabled));
                RaisePropertyChanged(nameof(Text));
            }

            // After the assignment, _quantity equals value in either branch, so this block runs
            // whenever the assigned value is Minimum, even when it is unchanged, and it also
            // re-raises Minimum itself.
            if (value == Minimum || _quantity == Minimum)
            {
                RaisePropertyChanged(nameof(DecrementButtonGlyph));
                RaisePropertyChanged(nameof(IsDecrementButtonEnabled));
                RaisePropertyChanged(nameof(AtMinimumQuantity));
                RaisePropertyChanged(nameof(Minimum));
            }

            // Maximum follows the same rule: with Maximum 6, every assignment of 6 raises the
            // increment state, AtMaximumQuantity and Maximum.
            if (value == Maximum || _quantity == Maximum)
            {
                RaisePropertyChanged(nameof(IsIncrementButtonEnabled));
                RaisePropertyChanged(nameof(AtMaximumQuantity));
                RaisePropertyChanged(nameof(Maximum));
            }
        }
    }

    protected bool _isEnabled = true;

    public bool IsEnabled
    {
        get => _isEnabled;
        set
        {
            if (value != _isEnabled)
            {
                _isEnabled = value;
                RaisePropertyChanged(nameof(IsEnabled));
            }
        }
    }

    public string Text => _formatter(Quantity);

    public string DecrementButtonGlyph => _quantity == Minimum ?
        StaticResource.Glyph_IconDelete :
        StaticResource.Glyph_IconMinus;

    public bool IsDecrementButtonEnabled => Quantity >= Minimum;

    public string IncrementButtonGlyph => StaticResource.Glyph_IconPlus;

    public bool IsIncrementButtonEnabled => Quantity < Maximum;

    public string DecrementButtonAutomationId { get; }

    public string IncrementButtonAutomationId { get; }

    /// <summary>
    /// With a step of 2 and a quantity of 4, Decrement sets 2 through the setter, so all of the
    /// notifications above apply.
    /// </summary>
    public void Decrement() => Quantity -= _step;

    public void Increment() => Quantity += _step;

    public bool AtMinimumQuantity => Quantity == Minimum;

    public bool AtMaximumQuantity => Quantity == Maximum;

    public delegate string Formatter(int quantity);
}
