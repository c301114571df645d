/*
 * Shows or hides a control depending on whether a named feature is activated, asking an
 * IFeatureTogglesService obtained through DependencyService. When FeatureToggleName or IsFalsy
 * changes, OnPropertyChanged queries the service again and sets IsVisible, inverting the answer
 * when IsFalsy is true.
 */
using Microsoft.Maui.Controls;
using JalbeRa.Services;
using System.Runtime.CompilerServices;

namespace JalbeRa.Controls
{
    public class FeatureToggle : Conditional
    {
        public FeatureToggle()
        {
        }

        /// <summary>
        /// The service is looked up through DependencyService on every read, not stored.
        /// </summary>
        protected static IFeatureTogglesService _featureTogglesService => Microsoft.Maui.Controls.DependencyService.Get<IFeatureTogglesService>();

        public static readonly BindableProperty FeatureToggleNameProperty = BindableProperty.Create(propertyName: nameof(FeatureToggleName), returnType: typeof(string), declaringType: typeof(FeatureToggle), defaultValue: null, defaultBindingMode: BindingMode.TwoWay);

        public string FeatureToggleName
        {
            get
            {
                return (string)GetValue(FeatureToggleNameProperty);
            }
            set
            {
                SetValue(FeatureToggleNameProperty, value);
            }
        }

        public static readonly BindableProperty IsFalsyProperty = BindableProperty.Create(propertyName: nameof(IsFalsy), returnType: typeof(bool), declaringType: typeof(FeatureToggle), defaultValue: false, defaultBindingMode: BindingMode.TwoWay);

        public bool IsFalsy
        {
            get
            {
                return (bool)GetValue(IsFalsyProperty);
            }
            set
            {
                SetValue(IsFalsyProperty, value);
            }
        }

        protected override void OnPropertyChanged([CallerMemberName] string propertyName = null)
        {
            base.OnPropertyChanged(propertyName);

            switch (propertyName)
            {
                case nameof(FeatureToggleName):
                // Both properties share one recomputation that reads their current values, so the
                // last change always decides visibility, whichever of the two is set first.
                case nameof(IsFalsy):
                    var canSeeFeature = _featureTogglesService.IsFeatureActivated(FeatureToggleName);
                    // For example, with IsFalsy true and the feature activated, IsVisible becomes
                    // false; with IsFalsy false it becomes true.
                    IsVisible = IsFalsy ? !canSeeFeature : canSeeFeature;
                    break;
                default:
                    break;
            }
        }
    }
}
