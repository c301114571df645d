/*
 * Holds an ad as read from JSON: generic media and link URIs with optional iOS and Android
 * overrides, plus display texts. It resolves which URIs apply on the running platform before
 * converting to the business AdModel. A platform override wins only when it is absolute; otherwise
 * the generic value is used if absolute, else null.
 */
using Food.Definitions.Models.Ads;
using Microsoft.Maui.Controls;
using Newtonsoft.Json;
using System;

namespace Food.Gateway.APIClient.Gateways.Ads.Models
{
    public class AdApiModel
    {
        public Uri Media { get; set; }
        public Uri Url { get; set; }

        [JsonProperty("ios_media")] public Uri Media_iOS { get; set; }
        [JsonProperty("ios_url")] public Uri Url_iOS { get; set; }
        [JsonProperty("android_media")] public Uri Media_Android { get; set; }
        [JsonProperty("android_url")] public Uri Url_Android { get; set; }
        [JsonProperty("app_section")] public string Section { get; set; }

        public string Title { get; set; }
        public string Subtitle { get; set; }
        public string ButtonTitle { get; set; }

        public bool AppliesToCurrentOS()
        {
            // Only the media URI decides applicability; an ad with media but no usable link still
            // counts.
            return EffectiveMedia() != null;
        }

        public Uri EffectiveMedia()
        {
            // Example: on Android, a relative Media_Android with an absolute Media yields Media;
            // platforms other than Android and iOS only ever use the generic value.
            Uri media = Device.RuntimePlatform switch
            {
                Device.Android => Media_Android?.IsAbsoluteUri == true ? Media_Android : null,
                Device.iOS => Media_iOS?.IsAbsoluteUri == true ? Media_iOS : null,
                _ => null,
            };

            return media ?? (Media?.IsAbsoluteUri == true ? Media : null);
        }

        public Uri EffectiveUrl()
        {
            Uri url = Device.RuntimePlatform switch
            {
                Device.Android => Url_Android?.IsAbsoluteUri == true ? Url_Android : null,
                Device.iOS => Url_iOS?.IsAbsoluteUri == true ? Url_iOS : null,
                _ => null,
            };

            return url ?? (Url?.IsAbsoluteUri == true ? Url : null);
        }

        public AdModel ToBusiness()
        {
            // Only the title is carried over; subtitle, button title and section are dropped.
            return new AdModel(EffectiveMedia(), EffectiveUrl(), Title);
        }
    }
}
