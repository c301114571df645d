using System.Linq;
using Microsoft.Maui.Controls;

namespace JalbeRa.Controls
{
	/// <summary>
	/// Contains extension methods to enable injecting content into ancestors.
	/// </summary>
	public static class ContentInjection
	{
		/// <summary>
		/// Attached property holding a view meant to be injected into an ancestor. It can be
		/// attached to any bindable object and defaults to null, so the getter returns null when
		/// nothing was assigned.
		/// </summary>
		public static readonly BindableProperty ContentToInjectIntoAncestorProperty =
			BindableProperty.CreateAttached("ContentToInjectIntoAncestor",
											typeof(View), typeof(BindableObject),
											null);

		/// <param name="bindable">The view to assign the value to.</param>
		/// <param name="value">The view that should be injected into an ancestor.</param>
		public static void SetInjectContentIntoAncestor(this BindableObject bindable, View value) => bindable.SetValue(ContentToInjectIntoAncestorProperty, value);
		/// <returns>The view that should be injected into an ancestor.</returns>
		/// <param name="bindable">The view to fetch the value from.</param>
		public static View GetContentToInjectIntoAncestor(this BindableObject bindable) => (View)bindable.GetValue(ContentToInjectIntoAncestorProperty);
	}
}
