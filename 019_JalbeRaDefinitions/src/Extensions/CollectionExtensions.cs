/*
 * Helpers for sequences and collections: locating an item's position, appending many items at
 * once, and swapping in fallback elements when a sequence is empty.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace JalbeRa.Definitions.Extensions
{
    public static class CollectionExtensions
    {
        /// <summary>
        /// Matches with object.Equals, so null finds null; e.g. 'c' in a,b,c,c gives 2, and an
        /// absent item gives -1.
        /// </summary>
        public static int IndexOf<TItem>(this IEnumerable<TItem> target, TItem item)
        {
            var foundIndex = 0;
            foreach (var i in target ?? throw new ArgumentNullException(nameof(target)))
            {
                if (Equals(i, item))
                {
                    return foundIndex;
                }
                foundIndex++;
            }
            return -1;
        }

        public static void AddRange<TItem>(this ICollection<TItem> target, IEnumerable<TItem> items)
        {
            // A null items argument adds nothing.
            if (items == null)
                return;

            items = items.ToList();

            if (target is List<TItem> list)
            {
                list.AddRange(items);
                return;
            }

            foreach (var item in items)
                target.Add(item);
        }

        /// <summary>
        /// A null or empty source yields a new list of the given elements.
        /// </summary>
        public static IEnumerable<T> OrIfEmpty<T>(this IEnumerable<T> source, params T[] elements)
        {
            return source != null && source.Any()
                ? source
                : new List<T>(elements);
        }
    }
}
