using Food.Definitions.Enums;
using Food.Definitions.Models.Stores;
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Stores;

/// <summary>
/// A store as the store screens show it: identity, address, phone, position and weekly opening
/// hours. Built from the full store model, or from the minimal one kept with the user (then without
/// hours or position).
/// </summary>
public class StoreViewModel : BaseViewModel
{
    /// <summary>
    /// The stores are in Quebec and Ontario, both on Eastern time.
    /// </summary>
    private static readonly TimeZoneInfo _easternTime = TimeZoneInfo.FindSystemTimeZoneById("America/Toronto");

    public StoreViewModel(StoreModel model) : this(new MinimalStoreModel(model))
    {
        PhoneNumber = model.PhoneNumber;
        Latitude = model.Latitude;
        Longitude = model.Longitude;
        Open24H = model.Open24H;
        LoyaltyProgram = model.LoyaltyProgram;
        // A day whose opening and closing times are equal has no opening hours: it is left out, so
        // the schedule holds only the days the store opens.
        Schedule = model.Schedule?.Days?
            .Where(x => x.Value.From != x.Value.To)
            .ToDictionary(x => x.Key, x => new StoreScheduleDayViewModel(x.Key, x.Value));
        // The store's services, one group per category description.
        Services = model.Services?
            .Select(x => new StoreServiceViewModel(x.Key, x.Value))
            .GroupBy(x => x.Subtitle)
            .Select(x => new StoreServicesCategoryGroup(x))
            .ToList() ?? [];
    }

    public StoreViewModel(MinimalStoreModel model)
    {
        Id = model.Id;
        Name = model.Name;
        CivicAddress = model.CivicAddress;
        Street = model.Street;
        City = model.City;
        Province = model.Province;
        PostalCode = model.PostalCode;
    }

    public long Id { get; }
    public string Name { get; }
    public string CivicAddress { get; }
    public string Street { get; }
    public string City { get; }
    public ProvinceEnum Province { get; }
    public string PostalCode { get; }
    public string? PhoneNumber { get; }
    public double Latitude { get; }
    public double Longitude { get; }
    public bool Open24H { get; }
    public LoyaltyProgramEnum LoyaltyProgram { get; }

    /// <summary>
    /// Opening hours of the days the store opens; null when the hours are not known.
    /// </summary>
    public IReadOnlyDictionary<DayOfWeek, StoreScheduleDayViewModel>? Schedule { get; }

    /// <summary>
    /// The services by category; empty when built from the minimal store.
    /// </summary>
    public IReadOnlyList<StoreServicesCategoryGroup> Services { get; } = [];

    public TimeZoneInfo Timezone => _easternTime;

    public string FormattedNameWithProvince => $"{Name} ({(Province == ProvinceEnum.Ontario ? "ON" : "QC")})";

    public string FormattedStreetAddress => $"{CivicAddress} {Street}";

    public string FormattedCityPostalCodeAddress => $"{City}, {PostalCode}";
}
