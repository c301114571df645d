/*
 * Supplies the receipts edit icon as the negative ellipsis logo from the shared ILogoService,
 * which is resolved on each access.
 */
using Food.Resources.Services;
using Food.Resources.Theme;
using Microsoft.Maui.Controls;

namespace Food.Resources.Valrolia.Theme;

public class ReceiptsViewTheme : IReceiptsViewTheme
{
    static ILogoService _logoService => DependencyService.Get<ILogoService>(DependencyFetchTarget.GlobalInstance);

    public string EditAddressAndPhoneNumbersIcon => _logoService.Logo_M_EllipsisNegative;
}
