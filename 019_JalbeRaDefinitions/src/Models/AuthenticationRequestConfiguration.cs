/*
 * Settings for a biometric authentication prompt: fixed title and reason, optional button
 * captions, feedback texts and behaviour flags.
 */
namespace JalbeRa.Definitions.Models
{
    public class AuthenticationRequestConfiguration
    {
        public string Title { get; }
        public string Reason { get; }

        public string CancelTitle { get; set; }

        public string FallbackTitle { get; set; }

        /// <summary>
        /// Created by the constructor and never replaced; callers fill its settable texts in place.
        /// </summary>
        public AuthenticationHelpTexts HelpTexts { get; }

        /// <summary>
        /// Off unless enabled, while confirmation below is on by default.
        /// </summary>
        public bool AllowAlternativeAuthentication { get; set; } = false;

        public bool ConfirmationRequired { get; set; } = true;

        public AuthenticationRequestConfiguration(string title, string reason)
        {
            Reason = reason;
            Title = title;
            HelpTexts = new AuthenticationHelpTexts();
        }
    }

    public class AuthenticationHelpTexts
    {
        public string MovedTooFast { get; set; }
        public string MovedTooSlow { get; set; }
        public string Partial { get; set; }
        public string Insufficient { get; set; }
        public string Dirty { get; set; }
    }
}
