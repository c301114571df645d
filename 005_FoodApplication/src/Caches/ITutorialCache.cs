/*
 * Exposes one settable, nullable list of offers tutorial models.
 */
using System.Collections.Generic;
using Food.Definitions.Models.Tutorials;

namespace Food.Application.Caches;

public interface ITutorialCache
{
    List<OffersTutorialModel>? Tutorials { get; set; }
}
