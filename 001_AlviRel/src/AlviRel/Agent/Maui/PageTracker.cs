/*
 * Forwards the Appearing and Disappearing events of registered MAUI pages to the shared generic
 * page tracker's singleton.
 */
using Microsoft.Maui.Controls;
using AlviRel.Agent;

namespace AlviRel.Agent.Maui
{
    public static class PageTracker
    {
        /// <summary>
        /// Each call adds another subscription, so registering the same page twice reports each
        /// event twice.
        /// </summary>
        public static void TrackPage(Page page)
        {
            page.Appearing += OnPageAppearing;
            page.Disappearing += OnPageDisappearing;
        }

        private static void OnPageAppearing(object sender, System.EventArgs e)
        {
            if (sender is Page page)
            {
               AlviRel.Agent.PageTracker<Page>.Instance.TrackPageAppearing(page);
            }
        }

        private static void OnPageDisappearing(object sender, System.EventArgs e)
        {
            if (sender is Page page)
            {
                AlviRel.Agent.PageTracker<Page>.Instance.TrackPageDissapearing(page);
            }
        }
    }
}
