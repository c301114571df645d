/*
 * Holds two bindable sign-up flags, whether the user is authenticated and whether they are new.
 * Each flag notifies bindings only when its value actually changes.
 */
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Authentication;

public class SignUpViewModel : BaseViewModel
{
    private bool _isAuthenticated;
    private bool _isNewUser;

    /// <summary>
    /// Both flags start false before any sign-up result arrives.
    /// </summary>
    public SignUpViewModel()
    {
        _isAuthenticated = false;
        _isNewUser = false;
    }

    public bool IsAuthenticated
    {
        get => _isAuthenticated;
        set
        {
            if (_isAuthenticated != value)
            {
                _isAuthenticated = value;
                // The lambda form names the property through an expression instead of a string
                // literal.
                RaisePropertyChanged<SignUpViewModel>(x => x.IsAuthenticated);
            }
        }
    }

    public bool IsNewUser
    {
        get => _isNewUser;
        set
        {
            if (_isNewUser != value)
            {
                _isNewUser = value;
                RaisePropertyChanged<SignUpViewModel>(x => x.IsNewUser);
            }
        }
    }
}
