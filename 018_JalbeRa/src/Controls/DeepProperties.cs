using Microsoft.Maui;
using Microsoft.Maui.Controls;
using System.Linq;
using JalbeRa.Services;

namespace JalbeRa.Controls
{
	/// <summary>
	/// Contains extension methods to create (serial) deep properties.
	/// </summary>
	public static class DeepProperties
	{
		/// <summary>
		/// Resolved through the dependency service on every access, so an exception handling
		/// service must be registered before any deep property changes or descendants are added.
		/// </summary>
		private static IExceptionHandlingService _exceptions => DependencyService.Get<IExceptionHandlingService>();

		/// <returns><c>true</c> if the deep input transparent of this layout should be set, otherwise <c>false</c>.</returns>
		/// <param name="target">The layout to fetch the value from.</param>
		public static bool GetDeepInputTransparent(this Layout target) => (bool)target.GetValue(DeepInputTransparentProperty);

		/// <param name="target">The layout to assign the value to.</param>
		/// <param name="value">Set this to <c>true</c> to enable that all clickable descendants within this layout are input transparent.</param>
		public static void SetDeepInputTransparent(this Layout target, bool value) => target.SetValue(DeepInputTransparentProperty, value);


		/// <returns><c>true</c> if the deep input transparency state of this target should be ignored, otherwise <c>false</c>.</returns>
		/// <param name="target">The visual element to fetch the value from.</param>
		public static bool GetDeepInputTransparentIgnore(this VisualElement target) => (bool)target.GetValue(DeepInputTransparentIgnoreProperty);

		/// <param name="target">The visual element to assign the value to.</param>
		/// <param name="value">Set this to <c>true</c> to enable that this element should not be made input transparent.</param>
		public static void SetDeepInputTransparentIgnore(this VisualElement target, bool value) => target.SetValue(DeepInputTransparentIgnoreProperty, value);


		/// <returns><c>true</c> if the deep input transparency state of this target was marked by the package, otherwise <c>false</c>.</returns>
		/// <param name="target">The visual element to fetch the value from.</param>
		private static bool GetDeepInputTransparentMarked(this VisualElement target) => (bool)target.GetValue(DeepInputTransparentMarkedProperty);

		/// <param name="target">The visual element to assign the value to.</param>
		/// <param name="value">Set this to <c>true</c> to enable that this element's input transparency states was marked by the package.</param>
		private static void SetDeepInputTransparentMarked(this VisualElement target, bool value) => target.SetValue(DeepInputTransparentMarkedProperty, value);


		/// <summary>
		/// Setting true marks the layout's passive descendants input transparent and keeps watching
		/// for descendants added later. Setting false unhooks the handler and only reverts elements
		/// this class marked.
		/// </summary>
		public static readonly BindableProperty DeepInputTransparentProperty =
			BindableProperty.CreateAttached("DeepInputTransparent",
											typeof(bool), typeof(Layout),
											false,
											propertyChanged: (BindableObject target, object _, object inputTransparent) =>
		{
			_exceptions.Handle(() =>
			{
				if ((bool)inputTransparent)
				{
					// The handler is attached only when the layout itself was marked, so an
					// ignored layout gets no tracking of new descendants.
					if (MakeInputTransparent((Layout)target))
						((Layout)target).DescendantAdded += HandleDescendant;
				}
				else
				{
					((Layout)target).DescendantAdded -= HandleDescendant;
					// Runs after unsubscribing, so no descendant added during the revert gets
					// marked again.
					MakeInputNotTransparent((Layout)target);
				}
			});
		});

		public static readonly BindableProperty DeepInputTransparentIgnoreProperty =
			BindableProperty.CreateAttached("DeepInputTransparentIgnore",
											typeof(bool), typeof(VisualElement),
											false);

		private static readonly BindableProperty DeepInputTransparentMarkedProperty =
			BindableProperty.CreateAttached("DeepInputTransparentMarked",
											typeof(bool), typeof(VisualElement),
											false);


		/// <summary>
		/// Also covers nested descendants. Their containing layout already passed through
		/// MakeInputTransparent, so each added element is handled on its own.
		/// </summary>
		private static void HandleDescendant(object sender, ElementEventArgs e)
		{
			_exceptions.Handle(() =>
			{
				MakeInputTransparent(e.Element as IView);
			});
		}

		// returns true if the element was marked to make input transparent
		private static bool MakeInputTransparent(IView view)
		{
			// Order matters: interactive controls and views with gesture recognizers are matched
			// before the Layout and VisualElement cases, so they keep receiving touches.
			switch (view)
			{
				case Button _:
				case Switch _:
				case CheckBox _:
				case RadioButton _:
				case Picker _:
				case DatePicker _:
				case TimePicker _:
				case Entry _:
				case Editor _:
				case ScrollView _:
				case ItemsView _: return false;
				// A view with any gesture recognizer counts as tappable and stays hit-testable.
				case View possibleButton when possibleButton.GestureRecognizers?.Any() == true: return false;
				case Layout layout:
					// An ignored layout is skipped with its whole subtree, and the method returns
					// false.
					if (layout.IsIgnored()) break;
					// The mark records that this class changed the element, so the revert leaves
					// values set elsewhere alone.
					layout.SetDeepInputTransparentMarked(true);
					// Cascading is turned off so that interactive children under a transparent
					// layout can still receive input.
					layout.CascadeInputTransparent = false;
					layout.InputTransparent = true;
					foreach (IView child in layout.Children)
						MakeInputTransparent(child);
					return true;
				case VisualElement visualElement:
					if (visualElement.IsIgnored()) break;
					visualElement.SetDeepInputTransparentMarked(true);
					visualElement.InputTransparent = true;
					return true;
			}
			return false;
		}

		/// <summary>
		/// Counts as ignored only when the value was explicitly set to true.
		/// </summary>
		private static bool IsIgnored(this VisualElement target) => target.IsSet(DeepInputTransparentIgnoreProperty) && target.GetDeepInputTransparentIgnore();


		/// <summary>
		/// Recursion stops at any unmarked layout, so descendants of an unmarked layout are never
		/// reverted.
		/// </summary>
		public static void MakeInputNotTransparent(IView view)
		{
			switch (view)
			{
				case Layout layout:
					if (!layout.GetDeepInputTransparentMarked()) break;
					layout.SetDeepInputTransparentMarked(false);
					layout.InputTransparent = false;
					foreach (IView child in layout.Children)
						MakeInputNotTransparent(child);
					break;
				case VisualElement visualElement:
					if (!visualElement.GetDeepInputTransparentMarked()) break;
					visualElement.SetDeepInputTransparentMarked(false);
					visualElement.InputTransparent = false;
					break;
			}
		}
	}
}
