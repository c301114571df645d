/*
 * Four read-only app flags; the last is named as combining two others.
 */
namespace Food.Application.Services;

/// <summary>
/// Interface IAppContext
/// </summary>
public interface IAppContext
{
    bool IsValroliaApp { get; }

    bool IsSyveLinApp { get; }

    bool IsBranoZoApp { get; }

    bool IsBranoZoOrSyveLin { get; }
}
