using System.Linq;
using Microsoft.Maui.Controls;

namespace JalbeRa.Controls
{
	/// <summary>
	/// Contains extension methods to ease metadata assignments.
	/// </summary>
	public static class Metadata
	{
		/// <param name="bindable">The bindable object to fetch the value from.</param>
		/// <returns>The assigned iteration object or <c>null</c> if no target was assigned.</returns>
		public static object GetIterationObject(this BindableObject bindable) => bindable.GetValue(IterationObjectProperty);

		/// <param name="bindable">The bindable object to assign the value to.</param>
		/// <param name="value">The iteration object to assign.</param>
		public static void SetIterationObject(this BindableObject bindable, object value) => bindable.SetValue(IterationObjectProperty, value);


		/// <summary>
		/// Attached property for tagging any bindable object with an arbitrary item, for example
		/// the object a repeated element was created from. It defaults to null.
		/// </summary>
		public static readonly BindableProperty IterationObjectProperty =
			BindableProperty.CreateAttached("IterationObject",
											typeof(object), typeof(BindableObject),
											null);
	}
}
