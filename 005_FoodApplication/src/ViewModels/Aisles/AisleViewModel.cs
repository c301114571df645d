/*
 * Holds fixed display data for one aisle: its identifier, name and web view address, plus the
 * glyph and glyph colour used to draw it, all set once at construction.
 */
using System;

using Food.Resources;

using Microsoft.Maui.Graphics;

using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Aisles;

public class AisleViewModel(string id, string name, Uri webviewUrl, string glyph, Color glyphColor)
    : BaseViewModel
{
    public string Id         { get; } = id;
    public string Name       { get; } = name;
    public Uri    WebViewUrl { get; } = webviewUrl;
    public string Glyph      { get; } = glyph;
    public Color  GlyphColor { get; } = glyphColor;
}
