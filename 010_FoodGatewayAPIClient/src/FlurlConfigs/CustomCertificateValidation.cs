/*
 * Accepts a server certificate only when the platform reported no SSL policy errors; the request,
 * certificate and chain arguments are not examined.
 */
using System.Net.Http;
using System.Net.Security;
using System.Security.Cryptography.X509Certificates;

namespace Food.Gateway.APIClient.FlurlConfigs
{
    public class CustomCertificateValidation
    {
        public static bool CertificateValidation(HttpRequestMessage request, X509Certificate2 cert, X509Chain chain,
            SslPolicyErrors errors) => errors == SslPolicyErrors.None;
    }
}
