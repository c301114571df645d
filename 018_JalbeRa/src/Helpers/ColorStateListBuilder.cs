/*
 * Collects state-set and color pairs into arrays sized by the constructor, then converts them into
 * an Android ColorStateList.
 */
using Microsoft.Maui.Controls.Compatibility.Platform.Android;
using Microsoft.Maui.Graphics;

namespace JalbeRa.Helpers;

public struct ColorStateListBuilder
{
    int _index;
    readonly int[][] _states;
    readonly int[] _colors;

    public ColorStateListBuilder(int count)
    {
        _index = 0;
        _states = new int[count][];
        _colors = new int[count];
    }

    /// <summary>
    /// Each assignment fills the next slot, so more than count entries throws; Android uses the
    /// first matching set, so an empty set goes last as the fallback.
    /// </summary>
    public Color this[params int[] stateFlags]
    {
        set
        {
            _states[_index] = stateFlags;
            _colors[_index] = (int)value.ToAndroid();
            _index++;
        }
    }

    public static implicit operator Android.Content.Res.ColorStateList(ColorStateListBuilder builder)
    {
        return new Android.Content.Res.ColorStateList(builder._states, builder._colors);
    }
}
