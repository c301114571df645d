/*
 * Backs a radio-button design-system page with three flags, all starting true, and two styles
 * chosen from Valid so the page can show a normal or an error look. Each setter raises a change
 * only when the new value differs from the stored one.
 */
using Food.Resources;
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.DesignSystemPages
{
    public class RadioButtonsViewModel : BaseViewModel
    {
        /// <summary>
        /// Because every default is true, the page first shows an enabled, valid, checked button.
        /// </summary>
        private bool _enabled = true;
        private bool _valid = true;
        private bool _checked = true;

        #region Properties

        public bool Enabled
        {
            get => _enabled;
            set
            {
                if (value != Enabled)
                {
                    _enabled = value;
                    RaisePropertyChanged(nameof(Enabled));
                }
            }
        }

        public bool Valid
        {
            get => _valid;
            set
            {
                if (value != Valid)
                {
                    _valid = value;
                    RaisePropertyChanged(nameof(Valid));
                    // CustomStyle and SpecialStyle are computed from Valid and have no setters, so
                    // these raises are the only way bound views learn to swap between the normal
                    // and error styles.
                    RaisePropertyChanged(nameof(CustomStyle));
                    RaisePropertyChanged(nameof(SpecialStyle));
                }
            }
        }

        public bool Checked
        {
            get => _checked;
            set
            {
                if (value != Checked)
                {
                    _checked = value;
                    RaisePropertyChanged(nameof(Checked));
                }
            }
        }

        #endregion

        #region Style

        public Style CustomStyle => Valid ? StaticStyle.CustomRadioButtonNormal : StaticStyle.CustomRadioButtonError;

        public Style SpecialStyle => Valid ? StaticStyle.SpecialRadioButtonNormal : StaticStyle.SpecialRadioButtonError;

        #endregion
    }
}
