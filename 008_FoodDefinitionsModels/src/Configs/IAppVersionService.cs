using System;

namespace Food.Definitions.Configs;

/// <summary>
/// Version of the installed app.
/// </summary>
public interface IAppVersionService
{
    Version GetVersion();

    /// <summary>
    /// The version as shown to the user, e.g. "v1.2.3".
    /// </summary>
    string GetDisplayVersion();
}
