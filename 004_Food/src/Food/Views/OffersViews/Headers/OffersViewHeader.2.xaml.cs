using Food.Application.ViewModels.OffersViewHeaderViewModels;
using Food.Resources;
using JalbeRa.Controls;

namespace Food.Views.OffersViews.Headers
{
    public partial class OffersViewHeader : CustomContentView
    {
    }
}
