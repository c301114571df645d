/*
 * One string property giving the icon for editing an address and phone numbers.
 */
namespace Food.Resources.Theme;
public interface IReceiptsViewTheme
{
    string EditAddressAndPhoneNumbersIcon { get; }
}
