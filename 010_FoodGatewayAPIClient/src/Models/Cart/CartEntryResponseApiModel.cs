/*
 * Cart entry result with a status check that turns any status but SUCCESS into a CartException.
 */
using Food.Definitions.Exceptions;
using Food.Gateway.APIClient.Enums;
using Newtonsoft.Json;

namespace Food.Gateway.APIClient.Models.Cart;

public class CartEntryResponseApiModel
{
    public int EntryNumber { get; set; }
    public string Sku { get; set; }

	/// <summary>
	/// Read from the JSON name qty, the same name the request model writes.
	/// </summary>
	[JsonProperty("qty")]
    public int Quantity { get; set; }
    public bool Substitution { get; set; }

    public CartEntryStatus Status { get; set; }

    /// <summary>
    /// Any value other than SUCCESS throws, and the message carries the member name from
    /// Enum.GetName.
    /// </summary>
    public void AssertSuccess()
    {
        if (Status != CartEntryStatus.SUCCESS)
            throw new CartException($"Status does not indicate success: {Enum.GetName(typeof(CartEntryStatus), Status)}");
    }
}
