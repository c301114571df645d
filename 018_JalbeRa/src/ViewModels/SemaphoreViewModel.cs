/*
 * Counts active uses as an observable integer. Use adds one and hands Decrement to the returned
 * CustomDisposable, while UseAndReset hands it an action that sets Count to 0.
 */
using JalbeRa.Helpers;
using System;
using System.Linq;

namespace JalbeRa.ViewModels
{
    [Obsolete]
    public class SemaphoreViewModel : BaseViewModel
    {
        int _count;

        public int Count
        {
            get => _count;
            set
            {
                if (value != _count)
                {
                    _count = value;
                    RaisePropertyChanged(nameof(Count));
                    // Any is derived from Count, so it is announced along with it. An unchanged
                    // value raises neither.
                    RaisePropertyChanged(nameof(Any));
                }
            }
        }

        public bool Any => Count > 0;

        public IDisposable Use()
        {
            Count++;
            return new CustomDisposable(Decrement);
        }


        public IDisposable UseAndReset()
        {
            Count++;
            return new CustomDisposable(() => Count = 0);
        }

        public void Increment() => Count++;
        /// <summary>
        /// Clamped at zero, so extra decrements leave Count at 0 rather than going negative.
        /// </summary>
        public void Decrement() => Count = Math.Max(0, Count - 1);
    }
}
