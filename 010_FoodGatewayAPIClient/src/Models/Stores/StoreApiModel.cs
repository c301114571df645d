/*
 * Receives a store record from the gateway and converts it into the business StoreModel.
 * ToBusiness converts the province, the loyalty program and both schedules through their own
 * ToBusiness methods. An undefined province value therefore fails the whole store conversion, and
 * so does a malformed or missing hour in either schedule that is present.
 */
using Food.Definitions.Models.Stores;
using Food.Gateway.APIClient.Enums;
using Food.Gateway.APIClient.Models.Account;

namespace Food.Gateway.APIClient.Models.Stores;

public class StoreApiModel
{
    public long StoreId { get; set; }

    public long BannerId { get; set; }

    public string Name { get; set; }

    public string? CivicAddress { get; set; }
    
    public string? Street { get; set; }
    
    public string City { get; set; }

    public AddressProvinceEnum Province { get; set; }

    public string? PostalCode { get; set; }

    public string StorePhone { get; set; }

    public string? StoreFax { get; set; }

    public double Latitude { get; set; }

    public double Longitude { get; set; }

    public bool Open24H { get; set; }
    
    public bool ParkingAvailable { get; set; }
    
    public bool Active { get; set; }

    public bool DifferentLoyaltyProgram { get; set; }
    
    public bool Ecommerce { get; set; }

    public bool InEcommerce { get; set; }

    public ApiLoyaltyProgram LoyaltyProgram { get; set; }

    public StoreScheduleApiModel? WeeklySchedule { get; set; }

    public StoreSpecialScheduleApiModel? TodaySchedule { get; set; }

    public long ValroliaStoreId { get; set; }

    public IReadOnlyCollection<StoreServiceApiModel>? StoreServices { get; set; }

    /// <summary>
    /// CivicAddress, PostalCode and StoreFax only use the null-forgiving operator, so nulls reach
    /// StoreModel unchanged. Services are keyed by ValroliaServiceId. DistinctBy keeps the first of
    /// any duplicates, so ToDictionary does not throw on a repeated key, and a null list becomes an
    /// empty dictionary.
    /// </summary>
    public StoreModel ToBusiness() =>
        new(StoreId,
            LoyaltyProgram.ToBusiness(),
            BannerId,
            Name,
            CivicAddress!,
            Street,
            City,
            Province.ToBusiness(),
            PostalCode!,
            StorePhone,
            StoreFax!,
            Latitude,
            Longitude,
            Open24H,
            ParkingAvailable,
            Active,
            DifferentLoyaltyProgram,
            Ecommerce,
            WeeklySchedule?.ToBusiness(),
            TodaySchedule?.ToBusiness(),
            ValroliaStoreId,
            StoreServices?.DistinctBy(x => x.ValroliaServiceId).ToDictionary(x => x.ValroliaServiceId, x => x.ToBusiness()) ??
            new Dictionary<string, StoreServiceModel>());
}
