/*
 * Pulls items from a shared enumerator in chunks, so successive calls continue where the previous
 * one stopped rather than restarting the sequence.
 */
using System;
using System.Collections.Generic;

namespace JalbeRa.Definitions.Extensions
{
    public static class EnumeratorExtensions
    {
        public static IEnumerable<T> Take<T>(this IEnumerator<T> source, int count)
        {
            var yielded = 0;
            while (yielded < count && source.MoveNext())
            {
                yield return source.Current;
                yielded++;
            }
        }

        /// <summary>
        /// The predicate receives no item; it is checked before each MoveNext.
        /// </summary>
        public static IEnumerable<T> TakeWhile<T>(this IEnumerator<T> source, Func<bool> predicate)
        {
            while (predicate() && source.MoveNext())
            {
                yield return source.Current;
            }
        }
    }
}
