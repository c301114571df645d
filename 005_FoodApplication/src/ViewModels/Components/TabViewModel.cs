/*
 * Pairs a tab position with the view it shows; both are set once in the constructor and cannot
 * change afterwards.
 */
using JalbeRa.ViewModels;
using Microsoft.Maui.Controls;

namespace Food.Application.ViewModels.Components
{
    public class TabViewModel : BaseViewModel
    {
        #region ATTRIBUTES

        #endregion

        #region CONSTRUCTOR
        public TabViewModel(int index, View view)
        {
            Index = index;
            View = view;
        }

        #endregion

        #region PROPERTIES

        public int Index { get; }
        public View View { get; }

        #endregion

        #region METHODS

        #endregion
    }
}
