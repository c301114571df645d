using Food.Application.Services.Product;
using Food.Application.ViewModels.Products;
using Food.Definitions;
using Food.Gateway.APIClient;
using Food.Gateway.APIClient.Input;
using Food.Resources;
using Food.Services.DataType;
using Food.Services.Repositories;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa;
using JalbeRa.Controls;
using JalbeRa.ViewModels;
using Food.Gateway.APIClient.Output;
using ZXing.Net.Maui;
using JalbeRa.Definitions.Controls;
using JalbeRa.Definitions.Navigation;
using Food.Gateway.APIClient.Definitions.Roles;
using Food.Definitions.Controls;
using Food.Application.Info;
using Food.Services;
using Food.Services.DataType.Searching;
using Food.Application.Components.OptionsInput;
using Color = Microsoft.Maui.Graphics.Color;
using Food.Gateway.APIClient.Output.Metadata;

namespace Food.Components;

public partial class ProductTile_Carousel : CustomContentView
{
}
