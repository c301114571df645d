/*
 * Converts one formatted text fragment of a product line into its business form. Only Text,
 * Strikethrough, ImgPath and Color are carried over. Lang, Size, Bold and Italic are read but not
 * passed on.
 */
using BusinessModels = Food.Definitions.Models.Products.ProductModel.ProductLineModel.ProductLinePartModel;

namespace Food.Gateway.APIClient.Gateways.Products.Models;

public class ProductLinePartApiModel
{
    public string Lang { get; set; }
    public string Text { get; set; }
    public string Size { get; set; }
    public bool Bold { get; set; }
    public bool Italic { get; set; }
    public bool Strikethrough { get; set; }
    public string Color { get; set; }
    public string ImgPath { get; set; }


    public BusinessModels ToBusiness()
    {
        // Color matches without regard to case, so "gray" becomes Gray. Null or any other value
        // falls back to Default.
        return new BusinessModels(
            Text,
            Strikethrough,
            ImgPath,
            Color?.ToUpperInvariant() switch
            {
                "GRAY" => Food.Definitions.Enums.ColorEnum.Gray,
                "RED" => Food.Definitions.Enums.ColorEnum.Red,
                _ => Food.Definitions.Enums.ColorEnum.Default
            });
    }
}
