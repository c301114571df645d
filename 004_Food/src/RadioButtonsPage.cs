/*
 * Hosts a debug design-system page with three radio button demos, each driven by its own
 * RadioButtonsViewModel held in a bindable property. The page is its own binding context, so the
 * XAML binds to these properties directly. CheckedChanged handlers copy each toggle's IsChecked
 * into the matching view model's Enabled or Valid flag.
 */
using Food.Application.ViewModels.DesignSystemPages;using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;namespace Food.Pages.DebugPages.DesignSystemPages
{
    [XamlCompilation(XamlCompilationOptions.Compile)]
        public partial class RadioButtonsPage : BaseComponentPage
    {
        public RadioButtonsPage()
        {
            InitializeComponent();
            // Making the page its own binding context lets XAML paths such as DefaultViewModel
            // resolve against the properties below.
            this.BindingContext = this;

        }


        public RadioButtonsViewModel DefaultViewModel
        {
            get { return (RadioButtonsViewModel)GetValue(DefaultViewModelProperty); }
            set { SetValue(DefaultViewModelProperty, value); }
        }

        /// <summary>
        /// Only the default demo has an Enabled toggle; the custom and special demos also toggle
        /// Valid.
        /// </summary>
        void DefaultEnabled_CheckedChanged(object sender, CheckedChangedEventArgs e)
        {
            // Writes to whatever instance DefaultViewModel holds at that moment, so a view model
            // assigned later receives subsequent toggles.
            DefaultViewModel.Enabled = (sender as RadioButton).IsChecked;
        }

        public RadioButtonsViewModel CustomViewModel
        {
            get { return (RadioButtonsViewModel)GetValue(CustomViewModelProperty); }
            set { SetValue(CustomViewModelProperty, value); }
        }

        void CustomEnabled_CheckedChanged(object sender, CheckedChangedEventArgs e)
        {
            CustomViewModel.Enabled = (sender as RadioButton).IsChecked;
        }

        void CustomValid_CheckedChanged(object sender, CheckedChangedEventArgs e)
        {
            CustomViewModel.Valid = (sender as RadioButton).IsChecked;
        }

        public RadioButtonsViewModel SpecialViewModel
        {
            get { return (RadioButtonsViewModel)GetValue(SpecialViewModelProperty); }
            set { SetValue(SpecialViewModelProperty, value); }
        }

        void SpecialEnabled_CheckedChanged(object sender, CheckedChangedEventArgs e)
        {
            SpecialViewModel.Enabled = (sender as RadioButton).IsChecked;
        }

        void SpecialValid_CheckedChanged(object sender, CheckedChangedEventArgs e)
        {
            SpecialViewModel.Valid = (sender as RadioButton).IsChecked;
        }

        /// <summary>
        /// Each default instance is built once when the static field initializes, so every page
        /// that never assigns the property shares that same view model. TwoWay lets XAML bindings
        /// write a new one back.
        /// </summary>
        public static BindableProperty DefaultViewModelProperty = BindableProperty.Create(nameof(DefaultViewModel), typeof(RadioButtonsViewModel), typeof(RadioButtonsPage), defaultValue: new RadioButtonsViewModel(), defaultBindingMode: BindingMode.TwoWay);
        public static BindableProperty CustomViewModelProperty = BindableProperty.Create(nameof(CustomViewModel), typeof(RadioButtonsViewModel), typeof(RadioButtonsPage), defaultValue: new RadioButtonsViewModel(), defaultBindingMode: BindingMode.TwoWay);
        public static BindableProperty SpecialViewModelProperty = BindableProperty.Create(nameof(SpecialViewModel), typeof(RadioButtonsViewModel), typeof(RadioButtonsPage), defaultValue: new RadioButtonsViewModel(), defaultBindingMode: BindingMode.TwoWay);
    }
}
