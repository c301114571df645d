/*
 * Runs navigation for an app link, optionally given an aisle tree, and holds a tutorial flag.
 */
using Food.Application.ViewModels.Aisles;

namespace Food.Services;

public interface IDeepLinkService
{
    Task HandleAppLinkNavigation(IReadOnlyList<AisleTreeViewModel>? aisleTree = null);

    bool CanShowTutorial { get; set; }
}
