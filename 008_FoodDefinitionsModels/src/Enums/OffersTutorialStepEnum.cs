namespace Food.Definitions.Enums;

/// <summary>
/// Step of the offers tutorial.
/// </summary>
public enum OffersTutorialStepEnum
{
    Unknown,
    MyCard,
    Card,
    Cart,
    QuickShop,
    Biometry,
}
