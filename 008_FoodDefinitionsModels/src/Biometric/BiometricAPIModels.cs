using SQLite;
using System.Collections.Generic;

namespace Food.Definitions.Models.Biometric
{
    /// <summary>
    /// Model for WebAPI error.
    /// </summary>
    public class BiometricErrorModel
    {
        public BiometricErrorModel(string code, string text, string fieldName, string severity)
        {
            Code = code;
            Text = text;
            FieldName = fieldName;
            Severity = severity;
        }

        /// <summary>
        /// Error message code
        /// </summary>
        public string Code { get; set; }

        /// <summary>
        /// Error message text
        /// </summary>
        public string Text { get; set; }

        /// <summary>
        /// Name of the field on request that caused the error
        /// </summary>
        public string FieldName { get; set; }

        /// <summary>
        /// Error severity
        /// </summary>
        public string Severity { get; set; }
    }

    /// <summary>
    /// Model for WebAPI error response.
    /// </summary>
    public class BiometricErrorResponseModel
    {
        public BiometricErrorResponseModel(IEnumerable<BiometricErrorModel> messages)
        {
            Messages = messages;
        }

        /// <summary>
        /// List of error messages
        /// </summary>
        public IEnumerable<BiometricErrorModel> Messages { get; set; }
    }

    /// <summary>
    /// Model for a biometric user
    /// </summary>
    public class BiometricUserModel
    {
        /// <summary>
        /// Unique id of the user
        /// </summary>
        [PrimaryKey]
        public string Id { get; set; }

        /// <summary>
        /// First name of the user
        /// </summary>
        public string FirstName { get; set; }

        /// <summary>
        /// Last name of the user
        /// </summary>
        public string LastName { get; set; }

        /// <summary>
        /// Has the user already refused once biometric usage
        /// </summary>
        public bool RefusedOnce { get; set; }

        /// <summary>
        /// Are biometrics locked
        /// </summary>
        public bool BiometricsLocked { get; set; }
    }

    /// <summary>
    /// Model for biometric challenge
    /// </summary>
    public class CreateChallengeModel
    {
        /// <summary>
        /// Parameterless constructor starts both values as empty strings rather than null.
        /// </summary>
        public CreateChallengeModel() : this(string.Empty, string.Empty)
        {
        }

        public CreateChallengeModel(string challengeId, string challengeAsBase64)
        {
            ChallengeId = challengeId;
            ChallengeAsBase64 = challengeAsBase64;
        }

        public string ChallengeId { get; set; }
        /// <summary>
        /// The challenge is kept Base64-encoded, exactly as received.
        /// </summary>
        public string ChallengeAsBase64 { get; set; }
    }
}
