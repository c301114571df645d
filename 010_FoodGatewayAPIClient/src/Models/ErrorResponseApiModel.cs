/*
 * Represents an error response body, a list of coded messages and a path, and looks messages up by
 * code.
 */
using Food.Gateway.APIClient.Gateways;
using Newtonsoft.Json;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Linq;

namespace Food.Gateway.APIClient.Models
{
    [SuppressMessage("ReSharper", "UnusedMember.Global")]
    public class ErrorResponseApiModel
    {
        public List<ErrorMessageModel> Errors { get; set; }

        public string Path { get; set; }

        public bool HasErrorCode(string code)
        {
            // A null Errors list gives false rather than throwing.
            return Errors?.Any(x => x.Code == code) == true;
        }

        public bool TryGetErrorByCode(string code, out ErrorMessageModel found)
        {
            // With repeated codes the first match wins; found is null when nothing matches or
            // Errors is null.
            found = Errors?.FirstOrDefault(x => x.Code == code);

            return found != null;
        }
    }
}
