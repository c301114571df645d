/*
 * Defines an attached boolean property that turns on event tracking for ListView, Button and Entry
 * controls. Setting it to true subscribes static handlers, and setting it to false removes them.
 * Each handler builds a report from the control's type name, its automation id, a hash of its Id
 * and the type name of the nearest page above it. The handler then passes that report to the
 * matching Instrumentation call. Other element types accept the property but get no tracking.
 */
using AlviRel.Agent;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Shapes;
using System;

namespace AlviRel.Agent.Maui
{
    public static class UiInstrumentation
    {
        /// <summary>
        /// Default false, so controls are untracked until the property is set to true in XAML or
        /// code.
        /// </summary>
        public static readonly BindableProperty IsInstrumentedProperty =
            BindableProperty.CreateAttached("IsInstrumented", typeof(bool), typeof(View), false, propertyChanged: IsInstrumentedChanged);

        public static bool GetIsInstrumented(BindableObject target)
        {
            return (bool)target.GetValue(IsInstrumentedProperty);
        }

        public static void SetIsInstrumented(BindableObject target, bool value)
        {
             target.SetValue(IsInstrumentedProperty, value);
        }

        /// <summary>
        /// Subscription follows the value, so a change from true to false removes exactly the
        /// handlers that the earlier change to true added.
        /// </summary>
        private static void IsInstrumentedChanged(BindableObject bindable, object oldValue, object newValue)
        {

            if (newValue == oldValue)
                return;

            // Check if newValue is a boolean and unbox it
            if (!(newValue is bool isEnabled))
                return;

            switch (bindable)
            {
                case ListView listView:
                    if (isEnabled)
                        listView.ItemSelected += ListViewItemSelected;
                    else
                        listView.ItemSelected -= ListViewItemSelected;
                    break;
                case Button button:
                    if (isEnabled)
                        button.Clicked += ButtonClicked;
                    else
                        button.Clicked -= ButtonClicked;
                    break;
                case Entry entry:
                    if (isEnabled)
                    {
                        entry.Focused += EntryFocused;
                        entry.Unfocused += EntryUnfocused;
                    }
                    else
                    {
                        entry.Focused -= EntryFocused;
                        entry.Unfocused -= EntryUnfocused;
                    }
                    break;
                // Any other element type is ignored silently, with no error.
                default:
                    break;
            }
        }

        private static void ListViewItemSelected(object sender, SelectedItemChangedEventArgs e) 
        {
            if (!(sender is ListView listView))
                return;

            // The selected index is sent as text, so the third row gives "2". With no page
            // ancestor the first argument is null, and the null argument takes the place of an
            // optional value.
            Instrumentation.TrackTableCellSelected(
                GetParentPage(listView)?.GetType()?.ToString(),
                listView.GetType().ToString(),
                listView.AutomationId,
                listView.Id.GetHashCode(),
                null,
                e.SelectedItemIndex.ToString());
        }

        private static void ButtonClicked(object sender, EventArgs e)
        {
            if (!(sender is Button button))
                return;

            // Unlike the other reports, this one also includes the button's visible Text before
            // the automation id.
            Instrumentation.TrackButtonPressed(
                GetParentPage(button)?.GetType()?.ToString(),
                button.GetType().ToString(),
                button.Text,
                button.AutomationId,
                button.Id.GetHashCode(),
                null);
        }

        private static void EntryFocused(object sender, FocusEventArgs e) 
        {
            if (!(sender is Entry entry))
                return;

            Instrumentation.TrackEntryFocused(
                GetParentPage(entry)?.GetType()?.ToString(),
                entry.GetType().ToString(),
                entry.AutomationId,
                entry.Id.GetHashCode(),
                null);
        }

        private static void EntryUnfocused(object sender, FocusEventArgs e)
        {
            if (!(sender is Entry entry))
                return;

            Instrumentation.TrackEntryUnfocused(
                GetParentPage(entry)?.GetType()?.ToString(),
                entry.GetType().ToString(),
                entry.AutomationId,
                entry.Id.GetHashCode(),
                null);
        }

        /// <summary>
        /// Starts from the element's parent, so a page passed in is not returned as its own page.
        /// Only Element parents are followed.
        /// </summary>
        private static Page? GetParentPage(VisualElement? element)
        {
            if (element == null)
                return null;
            Element? current = element.Parent;
            while (current != null)
            {
                if (current is Page page)
                    return page;

                current = current.Parent;
            }

            // Reached when the element is not yet attached under a page, for example before it is
            // added to the visual tree.
            return null;
        }
    }
}
