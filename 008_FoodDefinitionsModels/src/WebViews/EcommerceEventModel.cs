/*
 * E-commerce payload from a web view, turned into flat dictionaries for tracking. Items holds one
 * dictionary per product. GetItemsForTracking and GetPurchaseInfoForTracking both pass the items
 * through ParseTrackingItemsValue, which rewrites the out_of_stock and price values. The purchase
 * view lower-cases and shortens affiliation and delivery_store and adds coupon only when it
 * exists. The refund view carries just the transaction and refund case. WebViewTrackingEventModel
 * reads the same fields for its begin-checkout dictionaries.
 */
using JalbeRa.Definitions.Helpers;
using JalbeRa.Extensions;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;

namespace Food.Definitions.Models.WebViews
{
    public class EcommerceEventModel
    {
        /// <summary>
        /// Each dictionary describes one item. It must be non-null for any method that calls
        /// ParseTrackingItemsValue, and its out_of_stock and price values must have the types that
        /// method casts to.
        /// </summary>
        public List<Dictionary<string, object>> Items { get; set; }

        public string Transaction_id { get; set; }

        public string Affiliation { get; set; }

        public string Coupon { get; set; }

        public string Currency { get; set; }

        public double Value { get; set; }

        public double Tax { get; set; }

        public double Shipping { get; set; }

        public string Redeem_amount { get; set; }

        public string Delivery_method { get; set; }

        public string Delivery_delay { get; set; }

        public string Delivery_timeslot { get; set; }

        public string Delivery_store { get; set; }

        public string Refund_case { get; set; }

        /// <summary>
        /// Wraps the parsed item list under one "items" key; a null Items makes the loop in
        /// ParseTrackingItemsValue throw NullReferenceException.
        /// </summary>
        public Dictionary<string, object> GetItemsForTracking()
        {
            return new Dictionary<string, object>
            {
                { "items", ParseTrackingItemsValue(Items) }
            };
        }

        /// <summary>
        /// Affiliation and Delivery_store go through TruncateWithEllipsis(100) and then ToLower,
        /// and null becomes an empty string. Every other field is copied as is, so null strings
        /// stay null.
        /// </summary>
        public Dictionary<string, object> GetPurchaseInfoForTracking()
        {
            var data = new Dictionary<string, object>
            {
                { "transaction_id", Transaction_id },
                { "affiliation", Affiliation?.TruncateWithEllipsis(100)?.ToLower() ?? string.Empty },
                { "currency", Currency },
                { "value", Value },
                { "tax", Tax },
                { "shipping", Shipping },
                { "redeem_amount", Redeem_amount },
                { "delivery_method", Delivery_method },
                { "delivery_delay", Delivery_delay },
                { "delivery_timeslot", Delivery_timeslot },
                { "delivery_store", Delivery_store?.TruncateWithEllipsis(100)?.ToLower() ?? string.Empty },
                { "items", ParseTrackingItemsValue(Items) }
            };

            // Coupon is added only when non-null, so consumers see the key missing rather than a
            // null value.
            if (Coupon != null)
            {
                data.Add("coupon", Coupon);
            }

            return data;
        }

        /// <summary>
        /// Only these two fields; neither items nor amounts are included.
        /// </summary>
        public Dictionary<string, object> GetRefundInfoForTracking()
        {
            return new Dictionary<string, object>
            {
                { "transaction_id", Transaction_id },
                { "refund_case", Refund_case }
            };
        }

        /// <summary>
        /// Uses no instance state: it only pairs the given step with the "checkout_landing_step"
        /// key.
        /// </summary>
        public KeyValuePair<string, object> GetCheckoutLandingStepForTracking(string checkoutLandingStep)
        {
            return new KeyValuePair<string, object>("checkout_landing_step", checkoutLandingStep);
        }

        /// <summary>
        /// Builds a new list of new dictionaries and leaves Items unchanged. A bool out_of_stock
        /// becomes "1" or "0", a string price is converted by StringHelper.GetDouble, and every
        /// other key is copied unchanged. For example, {out_of_stock: true, price: "3.99", item_id:
        /// "A1"} becomes {out_of_stock: "1", price: GetDouble("3.99"), item_id: "A1"}.
        /// </summary>
        private List<Dictionary<string, object>> ParseTrackingItemsValue(List<Dictionary<string, object>> items)
        {
            var result = new List<Dictionary<string, object>>();

            foreach (var dict in items)
            {
                var parsedDict = new Dictionary<string, object>();
                foreach (var kvp in dict)
                {
                    if (kvp.Key == "out_of_stock")
                    {
                        // An out_of_stock value that is not a bool, including null, makes the
                        // unboxing cast throw.
                        parsedDict.Add(kvp.Key, (bool)kvp.Value ? "1" : "0");
                    }
                    else if (kvp.Key == "price")
                    {
                        // A non-string price, such as an already numeric value, makes the cast
                        // throw InvalidCastException; a null price passes null to GetDouble.
                        parsedDict.Add(kvp.Key, StringHelper.GetDouble((string)kvp.Value));
                    }
                    else
                    {
                        parsedDict.Add(kvp.Key, kvp.Value);
                    }
                }
                result.Add(parsedDict);
            }

            return result;
        }
    }
}
