using System;
using System.Collections.Generic;
using Food.Definitions.Enums;
using Food.Definitions.Models.Stores;
using Xunit;

namespace Food.Tests.Definitions;

public class StoreModelTests
{
    [Fact]
    public void A_weekly_schedule_files_each_day_under_its_own_weekday()
    {
        TimeSpan H(int hour) => TimeSpan.FromHours(hour);
        var schedule = new StoreScheduleModel("s",
            H(1), H(2), H(3), H(4), H(5), H(6), H(7), H(8), H(9), H(10), H(11), H(12), H(13), H(14));

        Assert.Equal(7, schedule.Days.Count);
        Assert.Equal((H(1), H(2)), (schedule.Days[DayOfWeek.Monday].From, schedule.Days[DayOfWeek.Monday].To));
        Assert.Equal((H(9), H(10)), (schedule.Days[DayOfWeek.Friday].From, schedule.Days[DayOfWeek.Friday].To));
        Assert.Equal((H(13), H(14)), (schedule.Days[DayOfWeek.Sunday].From, schedule.Days[DayOfWeek.Sunday].To));
    }

    [Fact]
    public void A_store_reduced_to_its_minimal_model_keeps_its_identity_and_address()
    {
        var store = new StoreModel(42, LoyaltyProgramEnum.Dortevik, 7, "Store", "12", "Main St", "Laval", ProvinceEnum.Quebec,
            "H7A 1A1", "555", "556", 45.5, -73.7, false, true, true, false, true, null, null, 99,
            new Dictionary<string, StoreServiceModel>());

        foreach (var minimal in new[] { store.ToMinimalStoreModel(), new MinimalStoreModel(store) })
        {
            Assert.Equal((42L, "Store", "12", "Main St", "Laval", ProvinceEnum.Quebec, "H7A 1A1"),
                (minimal.Id, minimal.Name, minimal.CivicAddress, minimal.Street, minimal.City, minimal.Province, minimal.PostalCode));
        }
    }
}
