/*
 * Exposes a read-write list of tutorial models as the whole cache.
 */
using Food.Definitions.Models.Tutorials;

namespace Food.Application.Caches;

public interface ITutorialCache
{
    List<OffersTutorialModel> Tutorials { get; set; }
}
