/*
 * Async iterators that read items from an existing enumerator until a limit is reached; neither
 * disposes the enumerator, so disposal stays with the caller.
 */
using System.Runtime.CompilerServices;

namespace JalbeRa.Definitions.Extensions;

public static class AsyncEnumeratorExtensions
{
    /// <summary>
    /// A count of zero or less yields nothing, and MoveNextAsync is never called because the count
    /// test runs first.
    /// </summary>
    public static async IAsyncEnumerable<T> Take<T>(this IAsyncEnumerator<T> source, int count)
    {
        for (int taken = 0; taken < count && await source.MoveNextAsync().ConfigureAwait(false); taken++)
        {
            yield return source.Current;
        }
    }

    /// <summary>
    /// The predicate takes no item and is checked before each fetch, so it can only stop reading
    /// between items.
    /// </summary>
    public static async IAsyncEnumerable<T> TakeWhile<T>(this IAsyncEnumerator<T> source, Func<bool> predicate)
    {
        T result;
        while (predicate())
        {
            if (await source.MoveNextAsync().ConfigureAwait(continueOnCapturedContext: false))
            {
                result = source.Current;
                yield return result;
                continue;
            }

            yield break;
        }
    }
}
