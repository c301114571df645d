/*
 * Keeps a bool as 0 or 1 in an int so the setter and TryChange use Interlocked compare-exchange;
 * TryChange returns true only when this call flipped the value.
 */
using System;
using System.Threading;

namespace JalbeRa.Helpers
{
	[Obsolete]
	public class AtomicBool
	{
		public int _value;

		public AtomicBool(bool value = false)
		{
			_value = value ? 1 : 0;
		}

		public static implicit operator bool(AtomicBool wrapper) => wrapper.Value;

		public bool Value
		{
			get => _value == 1;
			set
			{
				if (value)
					Interlocked.CompareExchange(ref _value, 1, 0);
				else
					Interlocked.CompareExchange(ref _value, 0, 1);
			}
		}

		public bool TryChange(bool value) => value
			? Interlocked.CompareExchange(ref _value, 1, 0) == 0
			: Interlocked.CompareExchange(ref _value, 0, 1) == 1;
	}
}
