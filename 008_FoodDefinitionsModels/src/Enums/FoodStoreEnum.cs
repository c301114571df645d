namespace Food.Definitions.Enums;

/// <summary>
/// Store brand the app runs as.
/// </summary>
public enum FoodStoreEnum
{
    Undefined,
    Valrolia,
    ValroliaQuebec,
    ValroliaOntario,
    BranoZo,
    SyveLin,
    Maxi,
    Daltalix,
    BriraLix,
    DaltalixMibeVex,
    HarbingerRestaurant,
}
