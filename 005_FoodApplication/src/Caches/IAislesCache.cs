/*
 * Keeps two settable aisle lists: every aisle as tree view models, and the root aisles.
 */
using System.Collections.Generic;
using Food.Application.ViewModels.Aisles;
using Food.Definitions.Models.Aisles;

namespace Food.Application.Caches;

public interface IAislesCache
{
    List<AisleTreeViewModel> AllAisles { get; set; }  
    List<AisleViewModel> RootAisles { get; set; }  
}
