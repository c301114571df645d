using JalbeRa.Controls;

namespace Food.Views.OffersViews.Coupons;

public partial class OffersViewCouponsView : CustomContentView {
}
