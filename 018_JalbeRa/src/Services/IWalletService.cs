/*
 * Splits wallet calls by platform: iOS takes pass file bytes and Android takes a token;
 * CheckAvailability reports support.
 */
namespace JalbeRa.Services {
    public interface IWalletService {
        void AddCardIOS(byte[] passFile);
        void AddCardAndroid(string passToken);
        bool CheckAvailability();
    }
}
