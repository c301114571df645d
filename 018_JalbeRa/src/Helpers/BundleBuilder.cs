/*
 * Wraps an Android Bundle and fills it from untyped values, choosing the typed Put call by the
 * runtime type of each value. Values go in through Add, the indexer or the From helpers, and Build
 * or the implicit conversion hands the Bundle back; the Bundle is created on first use when none
 * was supplied.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace JalbeRa.Helpers;

public struct BundleBuilder
{
    /// <summary>
    /// Null when the builder was made with default or a null bundle; Add and Build create one on
    /// demand.
    /// </summary>
    Android.OS.Bundle _bundle;

    public BundleBuilder(Android.OS.Bundle bundle)
    {
        _bundle = bundle;
    }

    /// <summary>
    /// Set-only so initializer syntax such as new BundleBuilder { ["id"] = 5 } works; each
    /// assignment goes through Add.
    /// </summary>
    public object this[string key] { set => Add(key, value); }

    public void Add(string key, object value)
    {
        if (_bundle == null)
            _bundle = new Android.OS.Bundle();

        // Case order matters: string is tested before IEnumerable<char>, so a string goes to
        // PutString rather than PutCharArray. A value matching no case, such as a decimal, stores
        // nothing.
        switch (value)
        {
            case string x:
                _bundle.PutString(key, x);
                break;
            case IEnumerable<string> x:
                _bundle.PutStringArray(key, x.ToArray());
                break;
            case bool x:
                _bundle.PutBoolean(key, x);
                break;
            case IEnumerable<bool> x:
                _bundle.PutBooleanArray(key, x.ToArray());
                break;
            case sbyte x:
                _bundle.PutByte(key, x);
                break;
            case IEnumerable<byte> x:
                _bundle.PutByteArray(key, x.ToArray());
                break;
            case char x:
                _bundle.PutChar(key, x);
                break;
            case IEnumerable<char> x:
                _bundle.PutCharArray(key, x.ToArray());
                break;
            case double x:
                _bundle.PutDouble(key, x);
                break;
            case IEnumerable<double> x:
                _bundle.PutDoubleArray(key, x.ToArray());
                break;
            case float x:
                _bundle.PutFloat(key, x);
                break;
            case IEnumerable<float> x:
                _bundle.PutFloatArray(key, x.ToArray());
                break;
            case int x:
                _bundle.PutInt(key, x);
                break;
            case IEnumerable<int> x:
                _bundle.PutIntArray(key, x.ToArray());
                break;
            case long x:
                _bundle.PutLong(key, x);
                break;
            case IEnumerable<long> x:
                _bundle.PutLongArray(key, x.ToArray());
                break;
            case short x:
                _bundle.PutShort(key, x);
                break;
            case IEnumerable<short> x:
                _bundle.PutShortArray(key, x.ToArray());
                break;
            // DateTime values are stored as text from ToString, which follows the current culture.
            case DateTime x:
                _bundle.PutString(key, x.ToString());
                break;
            case IEnumerable<DateTime> x:
                _bundle.PutStringArray(key, x.Select(x => x.ToString()).ToArray());
                break;
            // A null element becomes an empty string, since a Nullable with no value prints as
            // empty.
            case IEnumerable<Nullable<DateTime>> x:
                _bundle.PutStringArray(key, x.Select(x => x.ToString()).ToArray());
                break;
            case Enum x:
                _bundle.PutString(key, Enum.GetName(x.GetType(), x));
                break;
            // Several enum values share one string, so Read and Write become "Read | Write".
            case IEnumerable<Enum> x:
                _bundle.PutString(key, string.Join(" | ", x.Select(x => Enum.GetName(x.GetType(), x))));
                break;
            // A null value still records the key, holding a null string.
            case null:
                _bundle.PutString(key, null);
                break;
        }
    }

    public static BundleBuilder From<T>(System.Collections.Generic.IEnumerable<System.Collections.Generic.KeyValuePair<string, T>> data)
        => From(new Android.OS.Bundle(), data);

    /// <summary>
    /// Assigns each pair in order, so a key that appears twice keeps its last value.
    /// </summary>
    public static BundleBuilder From<T>(Android.OS.Bundle bundle, System.Collections.Generic.IEnumerable<System.Collections.Generic.KeyValuePair<string, T>> data)
    {
        BundleBuilder builder = new BundleBuilder(bundle);
        foreach (var item in data)
        {
            builder[item.Key] = item.Value;
        }
        return builder;
    }

    /// <summary>
    /// With no bundle ever set, each call returns a new empty Bundle.
    /// </summary>
    public Android.OS.Bundle Build() => _bundle is null ? new Android.OS.Bundle() : _bundle;

    public static implicit operator Android.OS.Bundle(BundleBuilder builder) => builder.Build();
}
