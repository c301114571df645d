/*
 * Holds the store shown on a shelf item and builds its schedule views on demand.
 */
using Food.Application.Helpers;
using Microsoft.Maui.Controls;
using JalbeRa.ViewModels;
using System;
using System.Collections.ObjectModel;
using System.Linq;

namespace Food.Application.ViewModels.Stores
{
    public class StoreShelftItemViewModel : BaseViewModel
    {
        private StoreViewModel _store;
        public StoreViewModel Store
        {
            get => _store;
            set
            {
                if (value != _store)
                {
                    _store = value;
                    RaisePropertyChanged(nameof(Store));
                    // ScheduleParts is computed from Store, so bindings must be told that it
                    // changed as well.
                    RaisePropertyChanged(nameof(ScheduleParts));
                }
            }
        }

        /// <summary>
        /// Each read builds a new collection from the current UTC time rather than updating a live
        /// list.
        /// </summary>
        public ObservableCollection<View> ScheduleParts =>
            new ObservableCollection<View>(StoreScheduleHelper.BuildScheduleParts(Store, DateTime.UtcNow).ToList<View>());
    }
}
