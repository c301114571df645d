/*
 * Request shape for one cart entry, built either empty or from a CartEntryModel.
 */
using Food.Definitions.Models.Cart;
using Newtonsoft.Json;

namespace Food.Gateway.APIClient.Models.Cart;

public class ProductOptionsApiModel
{
    public string PickingConfigurationCode { get; set; }
    public string PickingOptionCode { get; set; }
}

public class CartEntryRequestApiModel
{
    public string Sku { get; set; }
    /// <summary>
    /// Serialized under the JSON name qty instead of the property name.
    /// </summary>
    [JsonProperty("qty")]
    public int Quantity { get; set; }
    public bool Substitution { get; set; }
    public ProductOptionsApiModel Options { get; set; }
    

    /// <summary>
    /// Leaves every property at its default value.
    /// </summary>
    public CartEntryRequestApiModel()
    {
    }

    public CartEntryRequestApiModel(CartEntryModel model)
    {
        Sku = model.Sku;
        Quantity = model.Quantity;
        Substitution = model.AllowSubstitution;
        // Options are sent only when the picking configuration code is non-blank. The option code
        // is copied as is, even when it is null.
        Options = string.IsNullOrWhiteSpace(model.PickingConfigurationCode) ? null : new() { PickingConfigurationCode = model.PickingConfigurationCode, PickingOptionCode = model.PickingOptionCode };
    }
}
