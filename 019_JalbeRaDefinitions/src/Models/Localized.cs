/*
 * Per-culture values keyed by culture name, with a fallback to whichever stored value the
 * dictionary enumerates first when a key is missing.
 */
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace JalbeRa.Definitions.Models
{
    public class Localized<T> : Dictionary<string, T>
    {
        public new T this[string key]
        {
            // An empty dictionary makes First throw.
            get => TryGetValue(key, out var result) ? result : Values.First();
            set => base[key] = value;
        }

        public T this[CultureInfo key]
        {
            get => TryGetValue(key.ToString(), out var result) ? result : Values.First();
            set => base[key.ToString()] = value;
        }
    }
}
