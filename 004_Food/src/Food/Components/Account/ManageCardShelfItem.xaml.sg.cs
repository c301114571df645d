/*
 * Shows an account-settings shelf item that opens the store-loyalty card management screen. The
 * constructor binds visibility, builds two icon templates in InitializeComponent, and then picks
 * the title, subtitle and icon from the cached user's loyalty programme. A click either goes back
 * to a manage-card view sitting just under the current page, or pushes a new one. The user cache
 * is fetched from DependencyService each time it is read.
 */
using System;
using System.Linq;
#nullable disable
namespace Food.Components.Account
{
    
    [Microsoft.Maui.Controls.Xaml.XamlFilePathAttribute(@"Components\Account\ManageCardShelfItem.xaml")]
[global::Microsoft.Maui.Controls.Xaml.XamlCompilationAttribute(global::Microsoft.Maui.Controls.Xaml.XamlCompilationOptions.Compile)]
    public class ManageCardShelfItem : global::Food.Components.ShelfItem
    {
        private Microsoft.Maui.Controls.DataTemplate Template_Dortevik_Icon;
        private Microsoft.Maui.Controls.DataTemplate Template_Others_Icon;

        private static Food.Application.Caches.IUserCache _userCache { get { return Microsoft.Maui.Controls.DependencyService.Get<Food.Application.Caches.IUserCache>(); } }
        
        public ManageCardShelfItem()
        {
            
            // IsVisible follows UserCache.User.IsMember one-way, so the item is hidden for users
            // who are not members.
            JalbeRa.Helpers.BindingHelper.SetBinding(this, Microsoft.Maui.Controls.VisualElement.IsVisibleProperty, static (Food.Components.Account.ManageCardShelfItem x) => x.UserCache.User.IsMember, Microsoft.Maui.Controls.BindingMode.OneWay);
            // Must run before the switch, because the switch reads the template fields, which are
            // only assigned here.
            InitializeComponent();
            
            switch (_userCache.LoyaltyProgram)
            {
                case Food.Definitions.Enums.LoyaltyProgramEnum.Dortevik:
                    this.Title = Food.Resources.AccountTextResource.Settings_ManageMyDortevikCard;
                    this.Subtitle = Food.Resources.AccountTextResource.Settings_ManageMyDortevikCard_Description;
                    this.Icon = Template_Dortevik_Icon.CreateContent() as Microsoft.Maui.Controls.View;
                    break;
                case Food.Definitions.Enums.LoyaltyProgramEnum.SansDortevik:
                    this.Title = Food.Resources.AccountTextResource.Settings_ManageMySansDortevikCard;
                    this.Subtitle = Food.Resources.AccountTextResource.Settings_ManageMySansDortevikCard_Description;
                    this.Icon = Template_Others_Icon.CreateContent() as Microsoft.Maui.Controls.View;
                    break;
                // Any programme other than Dortevik and SansDortevik, including new enum values, gets the
                // generic card texts and the shared icon.
                default:
                    this.Title = Food.Resources.AccountTextResource.Settings_ManageMyCard;
                    this.Subtitle = Food.Resources.AccountTextResource.Settings_ManageMyCard_Description;
                    this.Icon = Template_Others_Icon.CreateContent() as Microsoft.Maui.Controls.View;
                    break;
            }
        }

        public Food.Application.Caches.IUserCache UserCache { get { return _userCache; } }
        
        private async void ShelfItem_Clicked(object sender, EventArgs e)
        {
            await HandleExceptionAsync(async () =>
            {
                // Reversing the stack puts the top page first, and Skip(1) yields the page beneath
                // it. For [Account, ManageCard, Detail] that is ManageCard, so the code pops back
                // to it instead of stacking a duplicate. A one-page stack yields null, which leads
                // to a push.
                if (this.InnerNavigation.CurrentStack.Reverse().Skip(1).FirstOrDefault() is Food.Views.AccountViews.IManageCardView)
                    await this.InnerNavigation.PopAsync(true);
                else
                    await this.InnerNavigation.PushAsync(Food.Views.AccountViews.ManageCardView.ForStoreLoyalty(), true);
            });
        }
        
        /// <summary>
        /// Each template builds a centred 24-point label in the custom icon font: a magenta logo
        /// glyph for Dortevik, and a white card glyph for the others.
        /// </summary>
        [System.Diagnostics.CodeAnalysis.MemberNotNull(nameof(Template_Dortevik_Icon))]
        [System.Diagnostics.CodeAnalysis.MemberNotNull(nameof(Template_Others_Icon))]
        private void InitializeComponent()
        {
            Microsoft.Maui.Controls.DataTemplate @__BuildNamesByValueTemplate1;
            Microsoft.Maui.Controls.DataTemplate @__BuildNamesByValueTemplate2;
            Microsoft.Maui.Controls.ResourceDictionary @__BuildNamesByValueResources3;
            var __nameScope = (Microsoft.Maui.Controls.Internals.INameScope)Microsoft.Maui.Controls.Internals.NameScope.GetNameScope(this) ?? new Microsoft.Maui.Controls.Internals.NameScope();
            Microsoft.Maui.Controls.Internals.NameScope.SetNameScope(this, __nameScope);
            __nameScope.RegisterName(@"Template_Dortevik_Icon", @__BuildNamesByValueTemplate1 = new Microsoft.Maui.Controls.DataTemplate());
            __nameScope.RegisterName(@"Template_Others_Icon", @__BuildNamesByValueTemplate2 = new Microsoft.Maui.Controls.DataTemplate());
            
            Template_Dortevik_Icon = @__BuildNamesByValueTemplate1;
            Template_Others_Icon = @__BuildNamesByValueTemplate2;
            this.Resources = @__BuildNamesByValueResources3 = new Microsoft.Maui.Controls.ResourceDictionary();
            @__BuildNamesByValueTemplate1.LoadTemplate = () =>
            {
                string ___cresTmp22 = Food.Resources.StaticResource.FontCustomIcons;
                string ___cresTmp13 = Food.Resources.StaticResource.Glyph_IconCardLogo;
                global::Microsoft.Maui.Graphics.Color ___cresTmp4 = Food.Resources.StaticResource.PrimaryMagentaColor;
                var __label = new Microsoft.Maui.Controls.Label();
                {
                    var __nameScope19 = new Microsoft.Maui.Controls.Internals.NameScope();
                    Microsoft.Maui.Controls.Internals.NameScope.SetNameScope(__label, __nameScope19);
                    __label.SetValue(Microsoft.Maui.Controls.Label.FontFamilyProperty, ___cresTmp22);
                    __label.SetValue(Microsoft.Maui.Controls.Label.FontSizeProperty, 24D);
                    __label.SetValue(Microsoft.Maui.Controls.View.HorizontalOptionsProperty, Microsoft.Maui.Controls.LayoutOptions.Center);
                    __label.SetValue(Microsoft.Maui.Controls.Label.TextProperty, ___cresTmp13);
                    __label.SetValue(Microsoft.Maui.Controls.Label.TextColorProperty, ___cresTmp4);
                    __label.SetValue(Microsoft.Maui.Controls.View.VerticalOptionsProperty, Microsoft.Maui.Controls.LayoutOptions.Center);
                }
                return __label;
            };
            @__BuildNamesByValueResources3.Add("Template_Dortevik_Icon", @__BuildNamesByValueTemplate1);
            @__BuildNamesByValueTemplate2.LoadTemplate = () =>
            {
                string ___cresTmp57 = Food.Resources.StaticResource.FontCustomIcons;
                string ___cresTmp48 = Food.Resources.StaticResource.Glyph_IconCard;
                global::Microsoft.Maui.Graphics.Color ___cresTmp6 = Food.Resources.StaticResource.WhiteColor;
                var __label5 = new Microsoft.Maui.Controls.Label();
                {
                    var __nameScope54 = new Microsoft.Maui.Controls.Internals.NameScope();
                    Microsoft.Maui.Controls.Internals.NameScope.SetNameScope(__label5, __nameScope54);
                    __label5.SetValue(Microsoft.Maui.Controls.Label.FontFamilyProperty, ___cresTmp57);
                    __label5.SetValue(Microsoft.Maui.Controls.Label.FontSizeProperty, 24D);
                    __label5.SetValue(Microsoft.Maui.Controls.View.HorizontalOptionsProperty, Microsoft.Maui.Controls.LayoutOptions.Center);
                    __label5.SetValue(Microsoft.Maui.Controls.Label.TextProperty, ___cresTmp48);
                    __label5.SetValue(Microsoft.Maui.Controls.Label.TextColorProperty, ___cresTmp6);
                    __label5.SetValue(Microsoft.Maui.Controls.View.VerticalOptionsProperty, Microsoft.Maui.Controls.LayoutOptions.Center);
                }
                return __label5;
            };
            @__BuildNamesByValueResources3.Add("Template_Others_Icon", @__BuildNamesByValueTemplate2);
            
            Clicked += ShelfItem_Clicked;

            SetValue(Microsoft.Maui.Controls.View.VerticalOptionsProperty, Microsoft.Maui.Controls.LayoutOptions.Start);
            SetValue(Microsoft.Maui.Controls.VisualElement.VisualProperty, new Microsoft.Maui.Controls.VisualTypeConverter().ConvertFromInvariantString(@"Material"));
            Resources = @__BuildNamesByValueResources3;
        }
    }
}
