/*
 * Holds the biometric sign-in settings shown to the user: whether the device supports it, whether
 * it is activated, whether the user refused it once, and which user biometrics are bound to.
 * Availability and the enabled state are not stored but computed on each read by comparing the
 * bound user's Id with the Id in the user cache, so they follow whichever user the cache holds at
 * that moment. Replacing the bound user raises change events for every property derived from it.
 */
using Food.Application.Caches;
using Food.Definitions.Models.Biometric;
using Food.Resources;
using Microsoft.Maui.Controls;
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Biometric
{
    public class BiometricSettingsViewModel : BaseViewModel
    {
        #region ATTRIBUTES

        private bool _supported;
        private bool _activated;
        private bool _refusedOnce;

        private BiometricUserViewModel _activeBiometricsUser;

        /// <summary>
        /// Expression-bodied, so each access asks DependencyService for the cache again rather than
        /// keeping a reference.
        /// </summary>
        private static IUserCache _userCache => DependencyService.Get<IUserCache>();

        #endregion

        #region CONSTRUCTOR
        public BiometricSettingsViewModel(bool supported, BiometricUserModel activeBiometricsUser, bool refusedOnce, bool activated)
        {
            _supported = supported;
            // A null model leaves no user bound, which makes Available true.
            _activeBiometricsUser = activeBiometricsUser != null ? new BiometricUserViewModel(activeBiometricsUser) : null;
            _refusedOnce = refusedOnce;
            _activated = activated;

        }

        public BiometricSettingsViewModel() : this(false, null, false, false) { }
        #endregion

        #region PROPERTIES

        public bool RefusedOnce
        {
            get => _refusedOnce;
            set
            {
                if (_refusedOnce != value)
                {
                    _refusedOnce = value;
                    RaisePropertyChanged(instance => instance.RefusedOnce);
                }
            }
        }

        public bool Supported => _supported;

        public bool Activated => _activated;

        /// <summary>
        /// True when no user is bound or the bound user is the cached one; biometrics held by
        /// another account make it false.
        /// </summary>
        public bool Available => _activeBiometricsUser == null || _activeBiometricsUser.Id == _userCache.Id;

        /// <summary>
        /// With no bound user the null-conditional yields null, so this is false unless the cached
        /// Id is null too.
        /// </summary>
        public bool Enabled => _activeBiometricsUser?.Id == _userCache.Id;

        public string EnabledText => Enabled == false ? GenericTextResource.BiometricsOption_Action_Deactivated : GenericTextResource.BiometricsOption_Action_Activated;

        public BiometricUserViewModel ActiveBiometricsUser
        {
            get => _activeBiometricsUser;
            set
            {
                if (_activeBiometricsUser != value)
                {
                    _activeBiometricsUser = value;

                    RaisePropertyChanged(instance => instance.ActiveBiometricsUser);
                    RaisePropertyChanged(instance => instance.Available);
                    RaisePropertyChanged(instance => instance.Enabled);
                    RaisePropertyChanged(instance => instance.EnabledText);
                }
            }
        }

        #endregion

        #region METHODS

        #endregion
    }
}
