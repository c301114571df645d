/*
 * One service offered at a store, with its own phone, fax and weekly StoreScheduleModel.
 * Identifiers, contact data and schedule are fixed at construction, while Description and
 * CategoryDescription can be assigned afterwards.
 */
namespace Food.Definitions.Models.Stores
{
    public class StoreServiceModel
    {
        #region Constructor

        public StoreServiceModel(
            long storeServiceOfferedId,
            long storeId,
            string phone,
            string fax,
            StoreScheduleModel schedule)
        {
            StoreServiceOfferedId = storeServiceOfferedId;
            StoreId = storeId;
            Phone = phone;
            Fax = fax;
            Schedule = schedule;
        }

        #endregion

        #region Properties

        public long StoreServiceOfferedId { get; }
        public long StoreId { get; }
        public string Phone { get; }
        public string Fax { get; }
        public StoreScheduleModel Schedule { get; }
        /// <summary>
        /// The constructor does not set this or CategoryDescription, so both stay null until a
        /// caller assigns them.
        /// </summary>
        public string Description { get; set; }
        public string CategoryDescription { get; set; }

        #endregion
    }
}
