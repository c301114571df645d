/*
 * Holds the display data for a delivery notification, with defaults filled in at construction so
 * bindings always have usable values. All properties are read-only after the constructor.
 */
using Food.Resources;
using JalbeRa.Definitions.Services;
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.DeliveryNotifications
{
    public class DeliveryNotificationViewModel : BaseViewModel
    {
        #region Constructors

        public DeliveryNotificationViewModel(string iconGlyph = null, string firstLine = null, string secondLine = null, string thirdLine = null,
                                             bool isClosable = true, string trackingMessage = null, AsyncHandler onNotificationTapped = null)
        {
            // Null, empty or whitespace-only glyphs fall back to the default delivery notification
            // glyph.
            IconGlyph = string.IsNullOrWhiteSpace(iconGlyph) ? StaticResource.Glyph_IconNotificationDelivery : iconGlyph;
            FirstLine = firstLine;
            SecondLine = secondLine;
            ThirdLine = thirdLine;
            IsClosable = isClosable;
            // A null message becomes an empty string.
            TrackingMessage = trackingMessage ?? string.Empty;
            // Without a handler, a completed no-op is stored, so callers can invoke
            // OnNotificationTapped without a null check.
            OnNotificationTapped = onNotificationTapped ?? (async () =>
            {
                await Task.CompletedTask;
            });
        }

        #endregion

        #region Public Properties

        public string IconGlyph { get; }

        public string FirstLine { get; }

        public string SecondLine { get; }

        public string ThirdLine { get; }

        public bool IsClosable { get; }

        public string TrackingMessage { get; }

        public AsyncHandler OnNotificationTapped { get; }

        #endregion
    }
}
