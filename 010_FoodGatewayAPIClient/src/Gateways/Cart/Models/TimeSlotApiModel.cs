/*
 * Describes a time slot with start, end and cut-off times, a decimal fee, a string id and a status
 * enum.
 */
using Food.Gateway.APIClient.Enums;
using System;

namespace Food.Gateway.APIClient.Gateways.Cart.Models
{
    public class TimeSlotApiModel
    {
        public DateTime CutOffTime { get; set; }

        public DateTime EndDate { get; set; }

        public decimal Fee { get; set; }

        public string Id { get; set; }

        public DateTime StartDate { get; set; }

        public TimeSlotStatusEnum Status { get; set; }
    }
}
