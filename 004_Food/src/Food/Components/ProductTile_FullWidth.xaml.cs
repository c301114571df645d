/*
 * Records the product's quantity when the tile gains focus and, when it loses focus, calls
 * UpdateCartQuantityAsync through UseLoadingAsync only if the product is in the cart and its
 * quantity has changed.
 */
using Microsoft.Maui.Controls;
using Food.Definitions.Enums;
using Food.Application.Services;
using Food.Application.Helpers;
using System;

using System.Buffers;

using Microsoft.Maui.Graphics;
using Color = Microsoft.Maui.Graphics.Color;
using Microsoft.Maui.Controls.Compatibility;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Controls;


namespace Food.Components;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class ProductTile_FullWidth : CustomContentView
{
    public ProductTile_FullWidth()
    {
        InitializeComponent();

        // Both handlers capture this one local, so the value saved on focus is the one compared on
        // unfocus; it stays zero until the first focus.
        int originalQuantity = 0;

        Focused += (sender, e) => originalQuantity = Product.IncrementalInputModel.Quantity;

        Unfocused += async (sender, e) =>
        {
            await HandleExceptionAsync(async () =>
            {
                if (Product.IsInCart && Product.IncrementalInputModel.Quantity != originalQuantity)
                {
                    await UseLoadingAsync(UpdateCartQuantityAsync);
                }
            });
        };
    }
}
