/*
 * Wraps one value in a view model that raises PropertyChanged for Value only when a different
 * reference is assigned. It converts implicitly back to T.
 */
namespace JalbeRa.ViewModels
{
    public class Ref<T> : BaseViewModel
    {
        private T _value;

        public Ref (T value)
        {
            _value = value;
        }
        public T Value
        {
            get => _value;
            set
            {
                if (!ReferenceEquals(value, _value))
                {
                    _value = value;
                    RaisePropertyChanged(nameof(Value));
                }
            }
        }

        public static implicit operator T(Ref<T> @ref) => @ref.Value;
    }
}
