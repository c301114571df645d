/*
 * Turns off font auto-scaling on the standard MAUI controls by appending a mapping to each handler
 * type's mapper, so the flag is cleared whenever that mapper runs for a control.
 * DisableAutoScaling only registers these mappings and changes no control by itself. Labels need
 * more work because their formatted-text spans carry their own flag. Event handlers therefore keep
 * replaced FormattedText and newly added spans covered until the label unloads. Every callback
 * runs inside the exception-handling service's Handle, so an error in one callback does not escape
 * it.
 */
using System.Collections.Specialized;
using System.ComponentModel;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Handlers;

namespace JalbeRa.Services.Implementations;

public class FontAutoScalingService : IFontAutoScalingService
{
    /// <summary>
    /// Looked up through DependencyService on every access and never cached, so the service must be
    /// registered before any callback runs.
    /// </summary>
    protected static IExceptionHandlingService _exceptions => DependencyService.Get<IExceptionHandlingService>();

    public void DisableAutoScaling()
    {
        _exceptions.Handle(() =>
        {
            LabelHandler.Mapper.AppendToMapping("NoAutoScalingLabel", (handler, view) =>
            {
                if (view is Label label)
                {
                    label.FontAutoScalingEnabled = false;
                    // Covers the spans present at mapping time. Spans that arrive later are
                    // handled by the PropertyChanged and CollectionChanged handlers.
                    DisableSpanAutoScaling(label);
                    // The handler is removed before it is added, so mapping the same label more
                    // than once still leaves a single subscription.
                    label.PropertyChanged -= Label_PropertyChanged;
                    label.PropertyChanged += Label_PropertyChanged;
                    label.Unloaded += Label_Unloaded;
                }
            });

            // These controls have no spans, so setting the control's own flag is enough.
            RadioButtonHandler.Mapper.AppendToMapping("NoAutoScalingRadioButton", (handler, view) =>
            {
                if (view is RadioButton entry)
                {
                    entry.FontAutoScalingEnabled = false;
                }
            });

            ButtonHandler.Mapper.AppendToMapping("NoAutoScalingButton", (handler, view) =>
            {
                if (view is Button entry)
                {
                    entry.FontAutoScalingEnabled = false;
                }
            });

            EntryHandler.Mapper.AppendToMapping("NoAutoScalingEntry", (handler, view) =>
            {
                if (view is Entry entry)
                {
                    entry.FontAutoScalingEnabled = false;
                }
            });

            EditorHandler.Mapper.AppendToMapping("NoAutoScalingEditor", (handler, view) =>
            {
                if (view is Editor entry)
                {
                    entry.FontAutoScalingEnabled = false;
                }
            });

            PickerHandler.Mapper.AppendToMapping("NoAutoScalingPicker", (handler, view) =>
            {
                if (view is Picker entry)
                {
                    entry.FontAutoScalingEnabled = false;
                }
            });

            SearchBarHandler.Mapper.AppendToMapping("NoAutoScalingSearchBar", (handler, view) =>
            {
                if (view is SearchBar entry)
                {
                    entry.FontAutoScalingEnabled = false;
                }
            });

            DatePickerHandler.Mapper.AppendToMapping("NoAutoScalingDatePicker", (handler, view) =>
            {
                if (view is DatePicker entry)
                {
                    entry.FontAutoScalingEnabled = false;
                }
            });

            TimePickerHandler.Mapper.AppendToMapping("NoAutoScalingTimePicker", (handler, view) =>
            {
                if (view is TimePicker entry)
                {
                    entry.FontAutoScalingEnabled = false;
                }
            });
        });
    }

    private static void Label_PropertyChanged(object sender, PropertyChangedEventArgs e)
    {
        _exceptions.Handle(() =>
        {
            // Only a change to FormattedText matters here. A new FormattedString brings spans that
            // still have auto-scaling enabled.
            if (sender is Label label && e.PropertyName == nameof(label.FormattedText))
            {
                DisableSpanAutoScaling(label);
            }
        });
    }

    private static void Label_Unloaded(object sender, EventArgs e)
    {
        _exceptions.Handle(() =>
        {
            if (sender is Label label)
            {
                // Detaches the static handlers so they no longer respond to this label.
                label.PropertyChanged -= Label_PropertyChanged;
                label.Unloaded -= Label_Unloaded;
            }
        });
    }

    private static void DisableSpanAutoScaling(Label label)
    {
        // A label with null FormattedText has no spans, so nothing is done.
        if (label.FormattedText is not null)
        {
            foreach (var span in label.FormattedText.Spans)
            {
                span.FontAutoScalingEnabled = false;
            }

            // The collection is watched only if it raises change notifications. Otherwise only the
            // spans present now are covered.
            if (label.FormattedText.Spans is INotifyCollectionChanged observableSpans)
            {
                // Removing the handler before adding it keeps one subscription per collection,
                // even when this runs repeatedly for the same label.
                observableSpans.CollectionChanged -= Spans_CollectionChanged;
                observableSpans.CollectionChanged += Spans_CollectionChanged;
            }
        }
    }

    private static void Spans_CollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
    {
        _exceptions.Handle(() =>
        {
            // NewItems is null for removals and resets, and those cases leave no new span to fix.
            if (e.NewItems is not null)
            {
                foreach (var newItem in e.NewItems)
                {
                    ((Span)newItem).FontAutoScalingEnabled = false;
                }
            }
        });
    }
}
