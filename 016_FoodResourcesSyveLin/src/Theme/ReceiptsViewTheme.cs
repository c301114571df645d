/*
 * Points the receipts view's edit icon at the shared contact-book icon resource.
 */
using Food.Resources.Theme;

namespace Food.Resources.SyveLin.Theme;

public class ReceiptsViewTheme : IReceiptsViewTheme
{
    public string EditAddressAndPhoneNumbersIcon => StaticResource.Icon_Contact_Book;
}
