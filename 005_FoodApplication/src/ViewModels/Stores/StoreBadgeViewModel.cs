/*
 * Immutable view model holding a badge icon and whether it is the last badge, both set at
 * construction.
 */
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Stores
{
    public class StoreBadgeViewModel : BaseViewModel
    {
        public StoreBadgeViewModel(string icon, bool isLast)
        {
            Icon = icon;
            IsLast = isLast;
        }

        public string Icon { get; }
        public bool IsLast { get; }
    }
}
