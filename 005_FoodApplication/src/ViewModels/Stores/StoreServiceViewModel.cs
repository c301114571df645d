/*
 * Builds store service view models from service models, converting each schedule day into a
 * StoreScheduleDayViewModel keyed by weekday. StoreServicesCategoryGroup groups them for display
 * as a list labelled by a grouping key.
 */
using Food.Definitions.Models.Stores;
using JalbeRa.ViewModels;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Food.Application.ViewModels.Stores
{
    public class StoreServicesCategoryGroup : List<StoreServiceViewModel>
    {
        public string Category { get; }

        /// <summary>
        /// The grouping's key becomes Category, and its items fill the list.
        /// </summary>
        public StoreServicesCategoryGroup(IGrouping<string, StoreServiceViewModel> serviceGroup) : base(serviceGroup)
        {
            Category = serviceGroup.Key;
        }
    }

    public class StoreServiceViewModel : BaseViewModel
    {
        public StoreServiceViewModel(string type, StoreServiceModel model)
        {
            Type = type;
            Phone = model.Phone;
            // A missing schedule or missing days both yield an empty dictionary, so Schedule is
            // never null.
            Schedule = model.Schedule?
                .Days?
                .ToDictionary(x => x.Key, x => new StoreScheduleDayViewModel(x.Key, x.Value))
                ?? new Dictionary<DayOfWeek, StoreScheduleDayViewModel>(0);
            Title = model.Description;
            Subtitle = model.CategoryDescription;
        }

        public string Type { get; }
        public string Phone { get; }
        public IReadOnlyDictionary<DayOfWeek, StoreScheduleDayViewModel> Schedule { get; }
        public string Title { get; }
        public string Subtitle { get; }
    }
}
