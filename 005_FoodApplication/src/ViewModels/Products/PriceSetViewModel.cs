/*
 * Turns a product's price set into lists of views for display. The constructor copies the id and
 * six price lines into readonly fields. Each view property is an iterator, so every enumeration
 * builds new labels from those fields. Effective and member prices use a large first label
 * followed by small ones through PriceLabel, which applies the part's strikeout and color. The
 * secondary, member comparison, regular and promo lines render every part as a gray supplementary
 * label.
 */
using Food.Definitions.Models.Products;
using Food.Resources;
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Products;

public class PriceSetViewModel : BaseViewModel
{
    public PriceSetViewModel(ProductModel.PriceSetModel model)
    {
        Id = model.Id;
        _effectivePrice = model.EffectivePrice;
        _secondaryPrice = model.SecondaryPrice;
        _memberPrice = model.MemberPrice;
        _memberComparisonPrice = model.MemberComparisonPrice;
        _regularPrice = model.RegularPrice;
        _potentialPromo = model.PotentialPromo;
    }

    public int Id { get; }

    public IEnumerable<View> EffectivePrice
    {
        get
        {
            // A null line, null parts or empty parts yield no views. Otherwise the first part gets
            // the large style and the rest the small one, so three parts give one large and two
            // small labels.
            if (_effectivePrice?.Parts?.Any() == true)
            {
                yield return LargePriceLabel(_effectivePrice.Parts.First());

                foreach (var part in _effectivePrice.Parts.Skip(1))
                {
                    yield return SmallPriceLabel(part);
                }
            }
        }
    }

    /// <summary>
    /// Gives the first part's text, or null when the parts list is empty.
    /// </summary>
    public string? EffectivePriceFirstLine => _effectivePrice.Parts.FirstOrDefault()?.Text;

    public IEnumerable<View> SecondaryPrice
    {
        get
        {
            // Each part becomes one gray label, and the part's own color is ignored. The next
            // three properties follow the same pattern.
            if (_secondaryPrice?.Parts?.Any() == true)
            {
                foreach (var part in _secondaryPrice.Parts)
                {
                    yield return SuplementaryInformationLabel(part);
                }
            }
        }
    }

    public IEnumerable<View> MemberComparisonPrice
    {
        get
        {
            if (_memberComparisonPrice?.Parts?.Any() == true)
            {
                foreach (var part in _memberComparisonPrice.Parts)
                {
                    yield return SuplementaryInformationLabel(part);
                }
            }
        }
    }

    public IEnumerable<View> RegularPrice
    {
        get
        {
            if (_regularPrice?.Parts?.Any() == true)
            {
                foreach (var part in _regularPrice.Parts)
                {
                    yield return SuplementaryInformationLabel(part);
                }
            }
        }
    }

    public IEnumerable<View> PotentialPromo
    {
        get
        {
            if (_potentialPromo?.Parts?.Any() == true)
            {
                foreach (var part in _potentialPromo.Parts)
                {
                    yield return SuplementaryInformationLabel(part);
                }
            }
        }
    }

    public IEnumerable<View> MemberPrice
    {
        get
        {
            if (_memberPrice?.Parts?.Any() == true)
            {
                // The member price starts with a fixed 16 by 16 logo with a 4 unit right margin.
                // The first part's text is never rendered.
                yield return new Image
                {
                    Source = StaticResource.Logo_M_EllipsisRed,
                    HeightRequest = 16,
                    WidthRequest = 16,
                    Margin = new Thickness(0, 0, 4, 0),
                };

                // The second part becomes the large label. With one part only the logo appears;
                // with four parts the result is the logo, part two large, then parts three and
                // four small.
                if (_memberPrice?.Parts?.Skip(1)?.FirstOrDefault() is { } first)
                {
                    yield return LargePriceLabel(first);
                }

                foreach (var part in _memberPrice.Parts.Skip(2))
                {
                    yield return SmallPriceLabel(part);
                }
            }
        }
    }

    protected static View LargePriceLabel(ProductModel.ProductLineModel.ProductLinePartModel part) =>
        PriceLabel(part, StaticStyle.Subtitle2);

    protected static View SmallPriceLabel(ProductModel.ProductLineModel.ProductLinePartModel part) =>
        PriceLabel(part, StaticStyle.BodyXSmall);

    /// <summary>
    /// Shared by the large and small helpers, which differ only in style.
    /// </summary>
    protected static View PriceLabel(ProductModel.ProductLineModel.ProductLinePartModel part, Style style)
    {
        var label = new Label
        {
            Text = part.Text,
            Style = style,
            TextDecorations = part.IsStrikeout
                ? TextDecorations.Strikethrough
                : TextDecorations.None,
        };

        // Gray and Red map to their resource colors, and any other enum value falls back to
        // charcoal.
        label.TextColor = part.Color switch
        {
            Definitions.Enums.ColorEnum.Gray => StaticResource.GrayTextColor,
            Definitions.Enums.ColorEnum.Red => StaticResource.PrimaryRedColor,
            _ => StaticResource.PrimaryCharcoalColor,
        };

        return label;
    }

    protected static View SuplementaryInformationLabel(ProductModel.ProductLineModel.ProductLinePartModel part)
    {
        // Start alignment and no wrapping keep the text on a single line at its natural width.
        return new Label
        {
            Text = part.Text,
            HorizontalOptions = LayoutOptions.Start,
            LineBreakMode = LineBreakMode.NoWrap,
            Style = StaticStyle.BodyXSmall,
            TextDecorations = part.IsStrikeout
                ? TextDecorations.Strikethrough
                : TextDecorations.None,
            TextColor = StaticResource.GrayTextColor,
        };
    }

    /// <summary>
    /// These are assigned only in the constructor. The view properties check for a null line and
    /// null parts before reading them.
    /// </summary>
    private readonly ProductModel.ProductLineModel _effectivePrice;
    private readonly ProductModel.ProductLineModel _secondaryPrice;
    private readonly ProductModel.ProductLineModel _memberPrice;
    private readonly ProductModel.ProductLineModel _memberComparisonPrice;
    private readonly ProductModel.ProductLineModel _regularPrice;
    private readonly ProductModel.ProductLineModel _potentialPromo;
}
