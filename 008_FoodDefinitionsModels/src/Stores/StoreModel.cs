/*
 * Immutable snapshot of a store: identity, banner and loyalty program, postal address, phone and
 * fax, coordinates, service flags, a weekly schedule, the schedule for one specific day, and a
 * string-keyed map of StoreServiceModel entries. Every value arrives through the single
 * constructor, and none can be reassigned on this class afterwards. The schedule and service
 * objects it references keep their own settable properties. ToMinimalStoreModel derives the
 * lighter MinimalStoreModel from it.
 */
using Food.Definitions.Enums;
using System.Collections.Generic;
using System.Diagnostics;

namespace Food.Definitions.Models.Stores
{
    /// <summary>
    /// The debugger summary joins Id, LoyaltyProgram, Name, CivicAddress and Street, then a comma
    /// and City; other fields show only when the object is expanded.
    /// </summary>
    [DebuggerDisplay("{Id} {LoyaltyProgram} {Name} {CivicAddress} {Street}, {City}")]
    public class StoreModel
    {
        #region Contructors

        /// <summary>
        /// Copies every argument as given, with no validation. Nulls are accepted, latitude and
        /// longitude are not range-checked, and the services dictionary is kept by reference rather
        /// than copied.
        /// </summary>
        public StoreModel(
            long id,
            LoyaltyProgramEnum loyaltyProgram,
            long bannerId,
            string name,
            string civicAddress,
            string street,
            string city,
            ProvinceEnum province,
            string postalCode,
            string phoneNumber,
            string faxNumber,
            double latitude,
            double longitude,
            bool open24H,
            bool parkingAvailable,
            bool active,
            bool differentLoyaltyProgram,
            bool eCommerce,
            StoreScheduleModel weeklySchedule,
            StoreSpecialScheduleModel todaySchedule,
            long valroliaStoreId,
            IReadOnlyDictionary<string, StoreServiceModel> services)
        {
            Id = id;
            LoyaltyProgram = loyaltyProgram;
            BannerId = bannerId;
            Name = name;
            CivicAddress = civicAddress;
            Street = street;
            City = city;
            Province = province;
            PostalCode = postalCode;
            PhoneNumber = phoneNumber;
            FaxNumber = faxNumber;
            Latitude = latitude;
            Longitude = longitude;
            Open24H = open24H;
            ParkingAvailable = parkingAvailable;
            Active = active;
            DifferentLoyaltyProgram = differentLoyaltyProgram;
            ECommerce = eCommerce;
            Schedule = weeklySchedule;
            TodaySchedule = todaySchedule;
            ValroliaStoreId = valroliaStoreId;
            Services = services;
        }

        #endregion

        #region Properties

        public long Id { get; }
        public long BannerId { get; }
        public string Name { get; }
        public string CivicAddress { get; }
        public string Street { get; }
        public string City { get; }
        public ProvinceEnum Province { get; }
        public string PostalCode { get; }
        public string PhoneNumber { get; }
        public string FaxNumber { get; }
        public double Latitude { get; }
        public double Longitude { get; }
        public bool Open24H { get; }
        public bool ParkingAvailable { get; }
        public bool Active { get; }
        public bool DifferentLoyaltyProgram { get; }
        public bool ECommerce { get; }
        public LoyaltyProgramEnum LoyaltyProgram { get; }
        /// <summary>
        /// Filled from the weeklySchedule constructor argument.
        /// </summary>
        public StoreScheduleModel Schedule { get; }
        /// <summary>
        /// Filled from the todaySchedule argument; the StoreSpecialScheduleModel it holds still has
        /// settable properties.
        /// </summary>
        public StoreSpecialScheduleModel TodaySchedule { get; }
        public long ValroliaStoreId { get; }
        /// <summary>
        /// Keys are whatever strings the caller supplies; this class adds no rule about their
        /// format or completeness.
        /// </summary>
        public IReadOnlyDictionary<string, StoreServiceModel> Services { get; }

        #endregion

        #region Public Methods

        /// <summary>
        /// Passes seven fields to the MinimalStoreModel field-by-field constructor. ECommerce is
        /// not among them, so the result reads false even when this store's flag is true, whereas
        /// new MinimalStoreModel(store) keeps the flag.
        /// </summary>
        public MinimalStoreModel ToMinimalStoreModel()
        {
            return new MinimalStoreModel(Id, Name, CivicAddress, Street, City, Province, PostalCode);
        }

        #endregion
    }
}
