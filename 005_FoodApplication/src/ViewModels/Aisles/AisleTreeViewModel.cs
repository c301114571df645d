/*
 * Turns a business aisle tree into view models. Each node carries the chain of names from the root
 * down to itself. FromBusiness starts at the root and FromBusinessSub recurses through Sub,
 * passing each node its parent's breadcrumb. ToRootViewModel then makes a flat display entry with
 * a glyph.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using Food.Definitions.Models.Aisles;

using JalbeRa.ViewModels;
using Food.Resources;

namespace Food.Application.ViewModels.Aisles;

public class AisleTreeViewModel : BaseViewModel
{
    protected AisleTreeViewModel(string id, string name, Uri webviewUrl, IEnumerable<AisleTreeViewModel> children, IEnumerable<string> breadcrumb)
    {
        Id         = id;
        Name       = name;
        WebViewUrl = webviewUrl;
        // ToList runs the recursive Select right away, so the whole subtree is built when its root
        // is built.
        Children   = (children ?? []).ToList();
        Breadcrumb = (breadcrumb ?? []).ToList();
    }

    /// <summary>
    /// The root's breadcrumb is just its own name, and each direct child starts from that one-item
    /// list.
    /// </summary>
    public static AisleTreeViewModel FromBusiness
(AisleTreeModel model)
        => new AisleTreeViewModel(
            model.Id, model.Name, model.WebViewUrl, model.Sub.Select(aisle => FromBusinessSub(aisle, [model.Name])),
            [model.Name]);

    public static AisleTreeViewModel FromBusinessSub(AisleTreeModel model, List<string> parentBreadcrumb)
    {
        // Copies the parent's list before adding this node's name, so siblings never share or
        // extend one another's breadcrumbs; root "Dairy", child "Milk", grandchild "Whole" give
        // ["Dairy","Milk","Whole"].
        var breadcrumb = new List<string>(parentBreadcrumb) { model.Name };
        return new AisleTreeViewModel(
            model.Id, model.Name, model.WebViewUrl, model.Sub.Select(sub => FromBusinessSub(sub, breadcrumb)),
            breadcrumb);
    }

    public string                       Id         { get; }
    public string                       Name       { get; }
    public Uri                          WebViewUrl { get; }
    public IReadOnlyList<AisleTreeViewModel> Children   { get; }
    public IReadOnlyList<string>        Breadcrumb { get; }

    public AisleViewModel ToRootViewModel()
    {
        // The glyph and its colour are looked up by the aisle Id, not by its name.
        var (glyph, glyphColor) = StaticResource.GetAisleGlyph(Id);
        return new AisleViewModel(Id, Name, WebViewUrl, glyph, glyphColor);
    }
}
