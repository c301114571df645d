/*
 * Declares read-only image source strings grouped by purpose: one background per aisle, card
 * images in several variants, phone screen images in English and French forms, and assorted
 * decorative backgrounds. Nothing is computed here. Each implementation supplies the strings and
 * callers select a member by name, so adding an image means adding a member here and in every
 * implementing class.
 */
namespace Food.Resources.Services;
public interface IImageBackgroundService
{
    /// <summary>
    /// The aisle backgrounds do not line up one-to-one with IAislesService, which uses
    /// Natures_Signatures where this uses NaturesSignature and has a Wholesale entry with no
    /// counterpart here. Pairing an aisle icon with its background therefore needs an explicit
    /// mapping.
    /// </summary>
    string ImageBackground_Pantry { get; }
    string ImageBackground_FruitsAndVegetables { get; }
    string ImageBackground_PreparedMeals { get; }
    string ImageBackground_ValuePack { get; }
    string ImageBackground_Beverages { get; }
    string ImageBackground_BeerAndWine { get; }
    string ImageBackground_MeatAndPoultry { get; }
    string ImageBackground_VeganAndVegetarianFood { get; }
    string ImageBackground_OrganicGroceries { get; }
    string ImageBackground_Snacks { get; }
    string ImageBackground_Frozen { get; }
    string ImageBackground_BreadAndBakeryProducts { get; }
    string ImageBackground_DeliAndPreparedMeals { get; }
    string ImageBackground_WorldCuisine { get; }
    string ImageBackground_HouseholdAndCleaning { get; }
    string ImageBackground_Baby { get; }
    string ImageBackground_HealthAndBeauty { get; }
    string ImageBackground_PetCare { get; }
    string ImageBackground_Pharmacy { get; }
    string ImageBackground_LotteryTickets { get; }
    string ImageBackground_MagazinesAndBooks { get; }
    string ImageBackground_DairyAndEggs { get; }
    string ImageBackground_FishAndSeafood { get; }
    string ImageBackground_NaturesSignature { get; }
    string ImageBackground_UnlimitedDelivery { get; }
    /// <summary>
    /// Card images come in variants named by suffix (Rotated, ellipse, No_Barcode and NoInfo). The
    /// ellipse suffix is spelled Ellipse_Card in this set and EllipseCard in the others, so match
    /// names exactly.
    /// </summary>
    string ImageBackground_AirMiles_Card_NoInfo { get; }
    string ImageBackground_AirMiles_Card { get; }
    string ImageBackground_AirMiles_Card_Rotated { get; }
    string ImageBackground_AirMiles_Ellipse_Card { get; }
    string ImageBackground_AirMiles_Card_No_Barcode { get; }
    string ImageBackground_Dortevik_Card { get; }
    string ImageBackground_Dortevik_Card_Rotated { get; }
    string ImageBackground_Dortevik_EllipseCard { get; }
    string ImageBackground_RbcDortevik_Card { get; }
    string ImageBackground_Valrolia_Dortevik_Card { get; }
    string ImageBackground_ThunderBucks_Card { get; }
    string ImageBackground_ThunderBucks_Card_Rotated { get; }
    string ImageBackground_ThunderBucks_EllipseCard { get; }
    string ImageBackground_ThunderBucks_Card_No_Barcode { get; }
    /// <summary>
    /// Screen images come in _EN and _FR pairs for three variants, and the caller picks the
    /// language form. The pair further down lists FR before EN.
    /// </summary>
    string ImageBackground_PhoneAppScreen_Red_EN { get; }
    string ImageBackground_PhoneAppScreen_Red_FR { get; }
    string ImageBackground_PhoneAppScreen_Am_EN { get; }
    string ImageBackground_PhoneAppScreen_Am_FR { get; }
    string ImageBackground_PhoneAppScreen_Sm_EN { get; }
    string ImageBackground_PhoneAppScreen_Sm_FR { get; }
    string ImageBackground_SyveLin_Dortevik_Phone_FR { get; }
    string ImageBackground_SyveLin_Dortevik_Phone_EN { get; }
    string ImageBackground_Dots { get; }
    string ImageBackground_Header_Peppers { get; }
    string ImageBackground_RoundedMen { get; }
    string ImageBackground_AisleButton_ProductFinder { get; }
    string ImageBackground_ProductFinder_Map { get; }
    string ImageBackground_Purple_Dots_Confirm { get; }
    string ImageBackground_Purple_Dots_Phone { get; }
    string ImageBackground_Infolettre { get; }
    string ImageBackground_StylizedCrowd { get; }
    string ImageBackground_RoundedHands { get; }
    string ImageBackground_TileDemoCart { get; }
    string ImageBackground_TileDemoFavorite { get; }
    /// <summary>
    /// This member and Image_Wallet_Android at the end lack the ImageBackground_ prefix, so any
    /// selection by name prefix would skip them.
    /// </summary>
    string Icon_BagExclamation { get; }
    string ImageBackground_AccountOverviewRedEllipseCircle { get; }
    string ImageBackground_AccountOverviewRedEllipse { get; }
    string ImageBackground_AccountOverviewPurpleEllipse { get; }
    string ImageBackground_AccountOverviewBrownEllipse { get; }
    string ImageBackground_AccountAnonymousPeppers { get; }
    string ImageBackground_Ellipses { get; }
    string Image_Wallet_Android { get; }
}
