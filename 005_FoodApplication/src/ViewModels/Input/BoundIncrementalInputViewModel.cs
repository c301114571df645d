/*
 * Drives a stepper input whose quantity is held between a minimum and a maximum. Increment and
 * Decrement move the quantity by a fixed step, the setter clamps the result, and the text, glyph
 * and button-enabled properties are computed from the current quantity. By comparing the quantity
 * before and after, the setter raises changes only for the computed properties whose value can
 * flip.
 */
using Food.Application.Extensions;
using Food.Definitions.Models.Products;
using Food.Resources;
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Input
{
    public class BoundIncrementalInputViewModel : BaseViewModel
    {
        protected int _quantity;
        protected int _step;
        protected Formatter _formatter;

        public BoundIncrementalInputViewModel(
            int initialQuantity = 1,
            int minimum = 0,
            int maximum = int.MaxValue,
            int step = 1,
            Formatter formatter = null)
        {
            // Without a formatter the quantity is shown as its plain number, so 3 becomes "3".
            _formatter = formatter ?? (v => $"{v}");
            _step = step;
            Maximum = maximum;
            Minimum = minimum;
            // The initial quantity is stored without clamping; only later assignments through
            // Quantity are kept in range.
            _quantity = initialQuantity;
        }

        public int Minimum { get; }
        public int Maximum { get; }

        public int Quantity
        {
            get => _quantity;
            set
            {
                var previousQuantity = _quantity;
                // For example, with Minimum 0, Maximum 10 and step 3, starting from 9, Increment
                // asks for 12, which clamps to 10.
                _quantity = int.Clamp(value, Minimum, Maximum);

                // The glyph and decrement state are re-raised only when the quantity reaches or
                // leaves Minimum, as in 3 to 0 or 0 to 3.
                if (_quantity == Minimum && previousQuantity > Minimum || previousQuantity == Minimum && _quantity > Minimum)
                {
                    RaisePropertyChanged(nameof(DecrementButtonGlyph));
                    RaisePropertyChanged(nameof(IsDecrementButtonEnabled));
                }

                // Continuing the example, going from 9 to 10 reaches Maximum, so the increment
                // state is re-raised, and going from 10 back to 7 raises it again.
                if (_quantity == Maximum && previousQuantity < Maximum || previousQuantity == Maximum && _quantity < Maximum)
                {
                    RaisePropertyChanged(nameof(IsIncrementButtonEnabled));
                }

                // A request that clamps back to the same value, such as Increment at Maximum,
                // raises no Text change.
                if (_quantity != previousQuantity)
                {
                    RaisePropertyChanged(nameof(Text));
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

        public void Decrement() => Quantity -= _step;

        public void Increment() => Quantity += _step;

        public bool AtMinimumQuantity => Quantity == Minimum;

        public bool AtMaximumQuantity => Quantity == Maximum;

        public delegate string Formatter(int quantity);
    }
}
