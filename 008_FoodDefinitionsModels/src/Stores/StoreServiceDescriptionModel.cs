/*
 * Immutable description of a store service: its category identifier, its description text and its
 * ValroliaServiceId, all strings set once by the constructor.
 */
namespace Food.Definitions.Models.Stores
{
	public class StoreServiceDescriptionModel
	{
		#region Constructor

		public StoreServiceDescriptionModel(string categoryId, string description, string valroliaServiceId)
		{
			CategoryId = categoryId;
            Description = description;
            ValroliaServiceId = valroliaServiceId;
        }

        #endregion

        #region Properties

        public string CategoryId { get; }
        public string Description { get; }
        public string ValroliaServiceId { get; }
        #endregion
    }
}
