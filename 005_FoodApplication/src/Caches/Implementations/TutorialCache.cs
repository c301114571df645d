/*
 * Keeps the offers tutorial list in memory; it stays null until a caller sets it.
 */
using System.Collections.Generic;
using Food.Definitions.Models.Tutorials;

namespace Food.Application.Caches.Implementations;

public class TutorialCache : Food.Application.Caches.ITutorialCache
{
    public TutorialCache()
    {
    }

    public List<OffersTutorialModel>? Tutorials { get; set; }
}
