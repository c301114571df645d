/*
 * Immutable, reduced view of a store that holds its identifier, name and postal address. It can be
 * built field by field or copied from a full StoreModel, and StoreModel.ToMinimalStoreModel uses
 * the field-by-field form.
 */
using Food.Definitions.Enums;

namespace Food.Definitions.Models.Stores;

public class MinimalStoreModel
{
	#region Constructor

	/// <summary>
	/// Leaves ECommerce at its default of false, because only the StoreModel-based constructor
	/// copies that flag.
	/// </summary>
	public MinimalStoreModel(long id, string name, string civicAddress, string street, string city, ProvinceEnum province, string postalCode)
	{
		Id = id;
		Name = name;
		CivicAddress = civicAddress;
		Street = street;
		City = city;
		Province = province;
		PostalCode = postalCode;
	}

	public MinimalStoreModel(StoreModel storeModel)
	{
		Id = storeModel.Id;
		Name = storeModel.Name;
		CivicAddress = storeModel.CivicAddress;
		Street = storeModel.Street;
		City = storeModel.City;
		Province = storeModel.Province;
		PostalCode = storeModel.PostalCode;
		ECommerce = storeModel.ECommerce;
	}

    #endregion

    #region Properties

    public long Id { get; }
	public string Name { get; }
	public string CivicAddress { get; }
	public string Street { get; }
	public string City { get; }
	public ProvinceEnum Province { get; }
	public string PostalCode { get; }
	public bool ECommerce { get; }
    public string OperationalStoreId { get; }

    #endregion
}
