/*
 * Creates ECDSA key pairs on a named curve and signs data with SHA-256 ECDSA, keeping no state
 * between calls. AsymmetricGetKey gets a pair from GenerateKeys. It returns the public key as
 * base64 of its DER SubjectPublicKeyInfo and the private key as base64 of its PEM text. Sign takes
 * that private-key string, or raw PEM, decodes it through ReadPrivateKey and returns the signature
 * as base64 text.
 */
using System;
using System.IO;
using System.Text;
using JalbeRa.Definitions.Models;
using Org.BouncyCastle.Asn1.X509;
using Org.BouncyCastle.Asn1.X9;
using Org.BouncyCastle.Crypto;
using Org.BouncyCastle.Crypto.Generators;
using Org.BouncyCastle.Crypto.Parameters;
using Org.BouncyCastle.Math;
using Org.BouncyCastle.OpenSsl;
using Org.BouncyCastle.Security;
using Org.BouncyCastle.Utilities.Encoders;
using Org.BouncyCastle.X509;

namespace JalbeRa.Services.Implementations
{
    public class EcCryptographyService : ICryptographyService
    {
        /// <summary>
        /// Available secP: 
        /// secp256k1, secp256r1 (prime256v1), secp384r1, secp521r1, secp224k1, secp224r1
        /// </summary>
        public KeyPairModel AsymmetricGetKey(string namedCurve = "SecP521r1")
        {
            AsymmetricCipherKeyPair keys = GenerateKeys(namedCurve);
            // publicSerialized holds the ASCII bytes of the private key's PEM text, while
            // privateSerialized holds the DER public key info; the model below gets the public key
            // first and the private PEM second.
            var publicSerialized = Encoding.ASCII.GetBytes(WriteKey(keys.Private));
            SubjectPublicKeyInfo publicKeyInfo = SubjectPublicKeyInfoFactory.CreateSubjectPublicKeyInfo(keys.Public);
            var privateSerialized = publicKeyInfo.GetDerEncoded();

            // Since it uses CarriageReturn in Pem and Environment.NewLine is LineFeed, converting it to base64

            return new KeyPairModel(Convert.ToBase64String(privateSerialized), Convert.ToBase64String(publicSerialized));
        }

        /// <summary>
        /// Encoding.ASCII turns any non-ASCII character into '?', so a verifier must hash these
        /// same ASCII bytes.
        /// </summary>
        public string Sign(string data, string privateKey) => Sign(Encoding.ASCII.GetBytes(data), privateKey);

        public string Sign(byte[] data, string privateKey)
        {
            ECPrivateKeyParameters parameters = ReadPrivateKey(privateKey);

            // A new signer per call hashes the data with SHA-256 and signs that hash with ECDSA,
            // so nothing carries over between signatures.
            ISigner signer = SignerUtilities.GetSigner("SHA-256withECDSA");
            signer.Init(true, parameters);
            signer.BlockUpdate(data, 0, data.Length);

            var signature = signer.GenerateSignature();
            byte[] bytes;
            using (var stream = new MemoryStream())
            {
                // The raw signature bytes become base64 in a stream and are read back as ASCII,
                // giving callers printable text.
                Base64.Encode(signature, 0, signature.Length, stream);
                bytes = stream.ToArray();
            }

            return bytes.Length == 0 
                ? string.Empty 
                : Encoding.ASCII.GetString(bytes);
        }

        private static bool IsBase64String(string base64String)
        {
            // Decoded base64 is never longer than its text, so a buffer of the input's length is
            // enough and only validity decides the result; PEM text fails because of its dashes.
            Span<byte> buffer = new Span<byte>(new byte[base64String.Length]);
            return Convert.TryFromBase64String(base64String, buffer, out int _);
        }

        private static ECPrivateKeyParameters ReadPrivateKey(string privateKey)
        {
            // The base64-wrapped PEM that AsymmetricGetKey returns is unwrapped to PEM text here,
            // while raw PEM goes straight to the reader.
            if (IsBase64String(privateKey))
            {
                byte[] privateKeyBytes = Convert.FromBase64String(privateKey);
                privateKey = Encoding.ASCII.GetString(privateKeyBytes);
            }
            var reader = new PemReader(new StringReader(privateKey));
            var keyPair = reader.ReadObject() as AsymmetricCipherKeyPair;
            // Anything the reader does not return as a key pair gives null; a pair whose private
            // part is not an EC key makes the cast throw InvalidCastException.
            return keyPair != null ? (ECPrivateKeyParameters)keyPair.Private : null;
        }

        private static string WriteKey(AsymmetricKeyParameter key)
        {
            TextWriter textWriter = new StringWriter();
            var pemWriter = new PemWriter(textWriter);
            pemWriter.WriteObject(key);
            pemWriter.Writer.Flush();

            return textWriter.ToString();
        }

        private static AsymmetricCipherKeyPair GenerateKeys(string namedCurve)
        {
            X9ECParameters curveParameters = ECNamedCurveTable.GetByName(namedCurve);
            ECDomainParameters domainParameters = new ECDomainParameters(curveParameters);

            // The named curve fixes the key size, so the default SecP521r1 gives 521-bit keys; a
            // fresh SecureRandom supplies the private scalar.
            var generatorParameters = new ECKeyGenerationParameters(domainParameters, new SecureRandom());

            var publicPrivateKeyPairGenerator = new ECKeyPairGenerator("ECDSA");
            publicPrivateKeyPairGenerator.Init(generatorParameters);

            return publicPrivateKeyPairGenerator.GenerateKeyPair();
        }
    }
}
