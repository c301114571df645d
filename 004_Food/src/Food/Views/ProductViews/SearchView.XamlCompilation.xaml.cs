using Food.Application.Services;
using Food.Application.ViewModels.Products;
using Food.Enums;
using Food.Resources;
using Food.Services;
using JalbeRa.Controls;
using JalbeRa.Definitions.Services;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;

namespace Food.Views.ProductViews
{
    [XamlCompilation(XamlCompilationOptions.Compile)]
    public partial class SearchView : CustomContentView, IHandleStatusBars
    {
    }
}
