/*
 * Holds the bindable state of the loading screen. That state covers whether the initial delay has
 * passed, whether a greeting shows, and which biometric options are available. It also holds the
 * biometric user and any biometric error text. Every setter raises a change notification only when
 * the value really differs, which avoids redundant UI updates. LogoRowSpan is derived from
 * ShowGreeting and is re-announced along with it.
 */
using Food.Application.ViewModels.Biometric;
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Authentication;

public class LoadingViewModel : BaseViewModel
{
    private bool         _afterDelay;
    private bool         _showGreeting;
    private BiometricUserViewModel _biometricUserViewModel;
    private bool         _isBiometricAvailable;
    private bool         _isFingerprintAvailable;
    private bool         _isFaceIdAvailable;
    private string       _biometricErrorMessage;

    public bool AfterDelay
    {
        get => _afterDelay;
        set
        {
            // Assigning the same value again is a no-op, so no notification fires.
            if (_afterDelay != value)
            {
                _afterDelay = value;
                RaisePropertyChanged(nameof(AfterDelay));
            }
        }
    }

    public bool ShowGreeting
    {
        get => _showGreeting;
        set
        {
            if (_showGreeting != value)
            {
                _showGreeting = value;
                RaisePropertyChanged(nameof(ShowGreeting));
                // LogoRowSpan has no setter of its own, so the UI learns of its new value only
                // through this extra notification.
                RaisePropertyChanged(nameof(LogoRowSpan));
            }
        }
    }

    public BiometricUserViewModel BiometricUserViewModel
    {
        get => _biometricUserViewModel;
        set
        {
            // Uses the != operator to detect a change before notifying bindings.
            if (_biometricUserViewModel != value)
            {
                _biometricUserViewModel = value;
                RaisePropertyChanged(nameof(BiometricUserViewModel));
            }
        }
    }

    /// <summary>
    /// IsBiometricAvailable, IsFingerprintAvailable and IsFaceIdAvailable are set independently;
    /// nothing here keeps them consistent with one another.
    /// </summary>
    public bool IsBiometricAvailable
    {
        get => _isBiometricAvailable;
        set
        {
            if (_isBiometricAvailable != value)
            {
                _isBiometricAvailable = value;
                RaisePropertyChanged(nameof(IsBiometricAvailable));
            }
        }
    }

    public bool IsFingerprintAvailable
    {
        get => _isFingerprintAvailable;
        set
        {
            if (_isFingerprintAvailable != value)
            {
                _isFingerprintAvailable = value;
                RaisePropertyChanged(nameof(IsFingerprintAvailable));
            }
        }
    }

    public bool IsFaceIdAvailable
    {
        get => _isFaceIdAvailable;
        set
        {
            if (_isFaceIdAvailable != value)
            {
                _isFaceIdAvailable = value;
                RaisePropertyChanged(nameof(IsFaceIdAvailable));
            }
        }
    }

    public string BiometricErrorMessage
    {
        get => _biometricErrorMessage;
        set
        {
            // Uses string equality, so setting identical text raises nothing, while a change
            // between null and empty does notify.
            if (_biometricErrorMessage != value)
            {
                _biometricErrorMessage = value;
                RaisePropertyChanged(nameof(BiometricErrorMessage));
            }
        }
    }

    /// <summary>
    /// The logo spans one grid row while the greeting is shown and two rows otherwise, taking the
    /// space the greeting would use.
    /// </summary>
    public int LogoRowSpan => ShowGreeting ? 1 : 2;
}
