/*
 * Immutable pair that links a service category identifier to its description text; both values are
 * fixed once the constructor runs.
 */
namespace Food.Definitions.Models.Stores
{
	public class StoreServiceCategoryDescriptionModel
	{
		#region Constructor

		public StoreServiceCategoryDescriptionModel(string categoryId, string description)
		{
			CategoryId = categoryId;
            Description = description;
        }

		#endregion

        #region Properties

        public string CategoryId { get; }
		public string Description { get; }
        #endregion
    }
}
