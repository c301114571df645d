/*
 * Extends an aisle into a tree node whose children are further tree nodes.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Food.Definitions.Models.Aisles
{
    public class AisleTreeModel : AisleModel
    {
        public AisleTreeModel(string id, string name, Uri webviewUrl, IEnumerable<AisleTreeModel>? sub)
            : base(id, name, webviewUrl)
        {
            // The children are copied into a new list once, here; null yields an empty list, so a
            // leaf has Sub.Count == 0.
            Sub = sub?.ToList() ?? new(0);
        }

        public IReadOnlyList<AisleTreeModel> Sub { get; }
    }
}
