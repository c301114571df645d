using Food.Application.Enums;
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Account
{
    public class CardView_ThunderBucksViewModel : BaseViewModel
    {
        #region Private fields
        private CardView_ThunderBucks_TabEnum _currentTab;
        private bool _transitioningToTab;
        #endregion

        #region Public properties

        /// <summary>
        /// Current tab the ThunderBucks card page is showing
        /// </summary>
        public CardView_ThunderBucks_TabEnum CurrentTab
        {
            get { return _currentTab; }
            set
            {
                if (_currentTab != value)
                {
                    _currentTab = value;
                    // Both visibility flags depend on CurrentTab, so they must be raised together
                    // with it or bindings go stale.
                    RaisePropertyChanged(nameof(CurrentTab));
                    RaisePropertyChanged(nameof(ShouldDisplayCardTab));
                    RaisePropertyChanged(nameof(ShouldDisplayRewardsTab));
                }
            }
        }

        /// <summary>
        /// The back of the card should only be shown when the user is on the Card tab
        /// </summary>
        public bool ShouldDisplayCardTab => CurrentTab == CardView_ThunderBucks_TabEnum.Card && !TransitioningToTab;

        /// <summary>
        /// The Rewards tab should only be shown when user is on the Rewards tab
        /// </summary>
        public bool ShouldDisplayRewardsTab => CurrentTab == CardView_ThunderBucks_TabEnum.Rewards && !TransitioningToTab;

        /// <summary>
        /// Only for animation, ensures we aren't showing a tab while we animation between them
        /// </summary>
        public bool TransitioningToTab
        {
            get { return _transitioningToTab; }
            set
            {
                // Only a real change raises notifications, which avoids redundant re-evaluation of
                // both tab flags.
                if (value != _transitioningToTab)
                {
                    _transitioningToTab = value;
                    RaisePropertyChanged(nameof(TransitioningToTab));
                    // While a transition is running, both tab flags read false, hiding both tabs
                    // until it ends.
                    RaisePropertyChanged(nameof(ShouldDisplayCardTab));
                    RaisePropertyChanged(nameof(ShouldDisplayRewardsTab));
                }
            }
        }
        #endregion
    }
}
