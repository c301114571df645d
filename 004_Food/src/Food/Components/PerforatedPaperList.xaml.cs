/*
 * A content view holding one bindable child view, InnerContent, plus a static helper that puts a
 * fresh perforated separator between the views of a sequence.
 */
using Microsoft.Maui.Controls.Xaml;
using System.Collections.Generic;
using System.Linq.Expressions;
using JalbeRa.Controls;
using Food.Resources;

namespace Food.Components;

public partial class PerforatedPaperList : CustomContentView
{
	public static IEnumerable<View> InterlaceWithSeparators(IEnumerable<View> source, bool separatorAfterLast = false)
	{
		var i = source.GetEnumerator();
		// An empty source yields nothing, even when separatorAfterLast is true.
		bool done = !i.MoveNext();

		while (!done)
		{
			yield return i.Current;
			done = !i.MoveNext();
			// Reading one item ahead decides each separator: A, B, C gives A, sep, B, sep, C, and
			// a trailing sep only when separatorAfterLast is true.
			if (!done || separatorAfterLast)
				yield return new PerforatedPaperListSeparator();
		}
	}

	public static BindableProperty InnerContentProperty =
		BindableProperty<PerforatedPaperList>.Create<View>(x => x.InnerContent, default(View), null, null, null, null, BindingMode.TwoWay);
	public PerforatedPaperList()
	{
		InitializeComponent();
	}

	public View InnerContent
    {
        get => (View)GetValue(InnerContentProperty);
        set => SetValue(InnerContentProperty, value);
    }
}
