/*
 * Tracks an electronic-receipt consent toggle against the value it started with, so the view can
 * tell whether the user changed it.
 */
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Account;

public class ElectronicReceiptConsentViewModel : BaseViewModel
{
    private bool _consent;

    public ElectronicReceiptConsentViewModel(bool consent)
    {
        OriginalConsent = consent;
        _consent        = consent;
    }

    public bool OriginalConsent { get; }

    public bool Consent
    {
        get => _consent;
        set
        {
            // HasChanged is derived from Consent, so it is re-announced on every real change,
            // including a toggle back to the original value.
            if (value != _consent)
            {
                _consent = value;
                RaisePropertyChanged(nameof(Consent));
                RaisePropertyChanged(nameof(HasChanged));
            }
        }
    }

    public bool HasChanged => Consent != OriginalConsent;
}
