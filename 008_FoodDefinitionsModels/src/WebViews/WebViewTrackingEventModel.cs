/*
 * General tracking message from a web view, with flat fields for checkout, newsletter and search
 * events, a nested EcommerceEventModel, and device details. Each Get method builds a new
 * dictionary for one kind of event. The two begin-checkout methods read the nested Ecommerce
 * object through null-conditional access, so they still return full key sets when it is absent.
 * The KPI variant adds the device fields to the same ecommerce keys.
 */
using JalbeRa.Extensions;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;

namespace Food.Definitions.Models.WebViews
{
    public class WebViewTrackingEventModel
    {
        public string Event { get; set; }

        public string EventName { get; set; }

        public string Checkout_landing_step { get; set; }

        public string Newsletter_name { get; set; }

        public string Origin { get; set; }

        public string Search_term { get; set; }

        public string Search_category { get; set; }

        public string Search_case { get; set; }

        /// <summary>
        /// An int, so it reports 0 when the message omits a result count.
        /// </summary>
        public int Search_nb_results { get; set; }

        /// <summary>
        /// May be null; only the begin-checkout methods read it, and they tolerate null.
        /// </summary>
        public EcommerceEventModel Ecommerce { get; set; }

        public string OsVersion { get; set; }

        public string DeviceModel { get; set; }

        public string NetworkType { get; set; }

        /// <summary>
        /// Same key as EcommerceEventModel.GetCheckoutLandingStepForTracking, but it returns a
        /// dictionary built from this instance's field instead of a single pair.
        /// </summary>
        public Dictionary<string, object> GetCheckoutLandingStepForTracking()
        {
            return new Dictionary<string, object>
            {
                { "checkout_landing_step", Checkout_landing_step }
            };
        }

        /// <summary>
        /// Two keys, newsletter_name and origin, copied as is; null values stay null.
        /// </summary>
        public Dictionary<string, object> GetNewsletterSubscribInfoForTracking()
        {
            return new Dictionary<string, object>
            {
                { "newsletter_name", Newsletter_name },
                { "origin", Origin }
            };
        }

        /// <summary>
        /// Search_nb_results is boxed as an int, so it is 0 rather than null when the message
        /// omitted it.
        /// </summary>
        public Dictionary<string, object> GetSearchInfoForTracking()
        {
            return new Dictionary<string, object>
            {
                { "search_term", Search_term },
                { "search_category", Search_category },
                { "search_case", Search_case },
                { "search_nb_results", Search_nb_results }
            };
        }

        /// <summary>
        /// Copies the ecommerce fields except coupon and items, so no item parsing runs and no cast
        /// can fail here. With Ecommerce null, affiliation and delivery_store become empty strings
        /// and every other value is null; value, tax and shipping then box as null instead of 0.
        /// </summary>
        public Dictionary<string, object> GetBeginCheckoutEventModel()
        {
            return new Dictionary<string, object>
            {
                { "transaction_id", Ecommerce?.Transaction_id },
                { "affiliation", Ecommerce?.Affiliation?.TruncateWithEllipsis(100)?.ToLower() ?? string.Empty },
                { "currency", Ecommerce?.Currency },
                { "value", Ecommerce?.Value },
                { "tax", Ecommerce?.Tax },
                { "shipping", Ecommerce?.Shipping },
                { "redeem_amount", Ecommerce?.Redeem_amount },
                { "delivery_method", Ecommerce?.Delivery_method },
                { "delivery_delay", Ecommerce?.Delivery_delay },
                { "delivery_timeslot", Ecommerce?.Delivery_timeslot },
                { "delivery_store", Ecommerce?.Delivery_store?.TruncateWithEllipsis(100)?.ToLower() ?? string.Empty }
            };
        }

        /// <summary>
        /// Same nine ecommerce keys and null handling as GetBeginCheckoutEventModel, plus
        /// OsVersion, DeviceModel and NetworkType from this message, which stay null if the web
        /// view did not send them.
        /// </summary>
        public Dictionary<string, object> GetBeginCheckoutKPIEventModel()
        {
            return new Dictionary<string, object>
            {
                { "transaction_id", Ecommerce?.Transaction_id },
                { "affiliation", Ecommerce?.Affiliation?.TruncateWithEllipsis(100)?.ToLower() ?? string.Empty },
                { "currency", Ecommerce?.Currency },
                { "value", Ecommerce?.Value },
                { "tax", Ecommerce?.Tax },
                { "shipping", Ecommerce?.Shipping },
                { "redeem_amount", Ecommerce?.Redeem_amount },
                { "delivery_method", Ecommerce?.Delivery_method },
                { "delivery_delay", Ecommerce?.Delivery_delay },
                { "delivery_timeslot", Ecommerce?.Delivery_timeslot },
                { "delivery_store", Ecommerce?.Delivery_store?.TruncateWithEllipsis(100)?.ToLower() ?? string.Empty },
                { "os_version", OsVersion },
                { "device_model", DeviceModel },
                { "network_type", NetworkType }
            };
        }
    }
}
