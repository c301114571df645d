using Food.Definitions.Models.Tutorials;

namespace Food.Application.Caches;

public partial interface ITutorialCache
{
}
