/*
 * Names a service type, pairing its code with display text and an image URI.
 */
using System;

namespace Food.Gateway.APIClient.Gateways.Cart.Models
{
    public class ServiceTypeApiModel
    {
        public string ServiceType { get; set; }

        public string ServiceTypeDisplay { get; set; }

        public Uri ImgPath { get; set; }
    }
}
