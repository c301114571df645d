/*
 * Holder for a public and private key as strings, either of which may be null; the empty
 * constructor leaves both unset.
 */
namespace JalbeRa.Definitions.Models
{
    public class KeyPairModel
    {
        public KeyPairModel()
        {
        }

        public KeyPairModel(string? publicKey, string? privateKey)
        {
            PublicKey = publicKey;
            PrivateKey = privateKey;
        }

        public string? PublicKey { get; set; }

        public string? PrivateKey { get; set; }
    }
}
