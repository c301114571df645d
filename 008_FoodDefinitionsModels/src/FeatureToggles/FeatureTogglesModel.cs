/*
 * sqlite-net row mapping a toggle Key, its primary key, to a boolean Value.
 */
using SQLite;

namespace Food.Definitions.Models.FeatureToggles
{
    public class FeatureTogglesModel
    {
        [PrimaryKey]
        public string Key { get; set; }
        public bool Value { get; set; }
    }
}
