/*
 * Sets up MasterPage after its XAML loads, binding the page to itself before UpdateView runs; a
 * nested template builds a ContentView showing its own item.
 */
using Food.Components;
using Food.Resources;
using JalbeRa;
using JalbeRa.Controls;
using JalbeRa.Interfaces;

namespace Food.Pages;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class MasterPage : CustomContentPage, IInnerNavigation, IHandleStatusBars
{
	public MasterPage()
	{
		InitializeComponent();

        BindingContext = this;

        this.UpdateView();
    }

    private sealed partial class InnerContentTemplate
    {
        internal object LoadDataTemplate()
        {
            var contentView = new ContentView();
            // The self path "." binds Content to the whole binding context, so each item the
            // template receives becomes the displayed content.
            contentView.SetBinding(ContentView.ContentProperty, new Binding(Binding.SelfPath));
            return contentView;
        }
    }
}
