/*
 * Builds a read-only card entry for display and formats the card number by loyalty program. The
 * static FormatCardNumber splits a matching 21-digit number into four space-separated groups. It
 * returns any other input unchanged.
 */
using Food.Definitions.Models.Account;
using JalbeRa.ViewModels;
using System.Linq;
using System.Text.RegularExpressions;
using Food.Definitions.Enums;
using Food.Resources;

namespace Food.Application.ViewModels.Account;

public class CardViewModel : BaseViewModel
{
    public static string FormatCardNumber(string source, LoyaltyProgramEnum loyalty)
    {
        // Loyalty programs without a case here get a null regex, so the number falls through and
        // is returned exactly as given.
        Regex regex = loyalty switch
        {
            LoyaltyProgramEnum.IxviNia => CardFormatRegex_Dortevik,
            LoyaltyProgramEnum.SansDortevik    => CardFormatRegex_SansDortevik,
            _                             => null,
        };

        if (!string.IsNullOrWhiteSpace(source))
        {
            var match = regex?.Match(source);
            if (match?.Success == true)
            {
                // Group 0 is the whole match, so Skip(1) joins only the four digit groups;
                // "123456789012345678901" becomes "123456 78901 234567890 1".
                return string.Join(' ', match.Groups.Cast<Group>().Skip(1));
            }
        }

        return source;
    }

    public CardViewModel(CardModel source, LoyaltyProgramEnum loyalty, bool isFirst)
    {
        Number = source.Number;
        FormattedNumber = FormatCardNumber(source.Number, loyalty);
        // Stays null when the card has no creation date.
        FormattedCreationDate = source.CreationDate?.ToString("yyyy-MM-dd", _translateService);
        IsLegacy = source.IsLegacy;
        IsFirst = isFirst;
    }

    public string Number { get; }
    public string FormattedNumber { get; }
    public string FormattedCreationDate { get; }
    public bool IsLegacy { get; }
    public bool IsFirst { get; }

    /// <summary>
    /// The pattern allows one optional whitespace character between groups, so already-spaced
    /// numbers are reformatted the same way.
    /// </summary>
    private static readonly Regex CardFormatRegex_Dortevik     = new(@"^([0-9]{6})\s{0,1}([0-9]{5})\s{0,1}([0-9]{9})\s{0,1}([0-9]{1})$", RegexOptions.Compiled);
    private static readonly Regex CardFormatRegex_SansDortevik = new(@"^([0-9]{6})\s{0,1}([0-9]{5})\s{0,1}([0-9]{9})\s{0,1}([0-9]{1})$", RegexOptions.Compiled);
}
