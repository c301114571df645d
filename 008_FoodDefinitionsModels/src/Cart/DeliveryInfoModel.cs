/*
 * Immutable delivery details: service type, optional address parts, store name and an optional
 * time window.
 */
using Food.Definitions.Enums;
using System;

namespace Food.Definitions.Models.Cart
{
    public class DeliveryInfoModel
    {
        /// <summary>
        /// The start and end times are stored as given; nothing here converts them to UTC or checks
        /// that start comes before end, and every nullable field may be null.
        /// </summary>
        public DeliveryInfoModel(
            DeliveryServiceTypeEnum serviceType,
            string? postalCode,
            string? addressLine1,
            string? city,
            string storeName,
            DateTime? startTimeUtc,
            DateTime? endTimeUtc)
        {
            ServiceType = serviceType;
            PostalCode = postalCode;
            StoreName = storeName;
            StartTimeUtc = startTimeUtc;
            EndTimeUtc = endTimeUtc;
            AddressLine1 = addressLine1;
            City = city;
        }

        public DeliveryServiceTypeEnum ServiceType { get; }
        public string? PostalCode { get; }
        public string? AddressLine1 { get; }
        public string? City { get; }
        public string? StoreName { get; }
        public DateTime? StartTimeUtc { get; }
        public DateTime? EndTimeUtc { get; }
    }
}
