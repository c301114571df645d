/*
 * Minimal web view message shape that carries Event and EventName strings.
 */
using Newtonsoft.Json;

namespace Food.Definitions.Models.WebViews
{
    public class EventModel
    {
        public string Event { get; set; }

        public string EventName { get; set; }
    }
}
