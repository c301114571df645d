using JalbeRa.Definitions.Models;

namespace JalbeRa.Services
{
    /// <summary>
    /// Elliptic curve key generation and signing.
    /// </summary>
    public interface ICryptographyService
    {
        /// <summary>
        /// Get ECC key pair using NIST-approved curve.
        /// </summary>
        KeyPairModel AsymmetricGetKey(string namedCurve = "SecP521r1");

        /// <summary>
        /// Sign digital data using elliptic curve.
        /// </summary>
        /// <param name="data">The data to be signed in a base64 encoded string</param>
        /// <param name="privateKey">a base64 encoded string representing a private key in PCKS#8 format</param>
        string Sign(string data, string privateKey);

        /// <summary>
        /// Same signing as the string overload, taking raw bytes instead of base64 data; the
        /// private key is still a base64 PKCS#8 string.
        /// </summary>
        string Sign(byte[] data, string privateKey);
    }
}
