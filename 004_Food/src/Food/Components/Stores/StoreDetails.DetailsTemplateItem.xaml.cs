/*
 * Declares the item type nested inside the store details template, giving it a public
 * parameterless constructor that does nothing.
 */
using Food.Definitions;
using Food.Resources;
using Food.Services;

using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;

using JalbeRa;
using JalbeRa.Controls;


namespace Food.Components.Stores;

public partial class StoreDetails : CustomContentView
{
    private sealed partial class DetailsTemplate
    {
        internal sealed partial class DetailsTemplateItem
        {
            /// <summary>
            /// Takes no arguments and runs no statements of its own.
            /// </summary>
            public DetailsTemplateItem()
            {
            }
        }
    }
}
