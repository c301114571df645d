/*
 * Uses the contact book icon for the action that edits addresses and phone numbers.
 */
using Food.Resources.Theme;

namespace Food.Resources.BranoZo.Theme;

public class ReceiptsViewTheme : IReceiptsViewTheme
{
    public string EditAddressAndPhoneNumbersIcon => StaticResource.Icon_Contact_Book;
}
