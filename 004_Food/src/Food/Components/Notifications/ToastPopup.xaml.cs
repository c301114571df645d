/*
 * Builds a toast popup whose colours and icon depend on the toast type and closes it when its
 * button is tapped. The constructor picks the icon text and colours for the given ToastTypeEnum
 * value. It then shows or hides the icon and sets the message. The close handler pops the top of
 * the shared popup stack.
 */
using Food.Definitions.Enums;
using JalbeRa.Controls.Popups.PopupPages;
using JalbeRa.Controls.Popups.Services;
using JalbeRa.Controls.Popups.Services.Implementations;

namespace Food.Components.Notifications;

public partial class ToastPopup : CustomPopupPage
{
    /// <summary>
    /// message becomes the content label text; hasIcon only controls whether the icon label is
    /// shown.
    /// </summary>
    public ToastPopup(string message, ToastTypeEnum type, bool hasIcon)
    {
        InitializeComponent();
        // Every branch makes the icon and message text white; they differ in background and
        // close-button colour. Info and Warning both use WarningColor and Error uses ErrorColor.
        // Success uses SuccessColor for the background and also for the close-button text, while
        // every other branch gives that text white. An unlisted value falls back to the success
        // background with a white close button.
        switch (type)
        {
            case ToastTypeEnum.Success:
                this.IconLabel.Text = "";
                this.IconLabel.TextColor = Food.Resources.StaticResource.WhiteColor;
                this.ContentLabel.TextColor = Food.Resources.StaticResource.WhiteColor;
                this.MainContent.BackgroundColor = Food.Resources.StaticResource.SuccessColor;
                this.CloseToastButton.TextColor = Food.Resources.StaticResource.SuccessColor;
                break;
            case ToastTypeEnum.Info:
                this.IconLabel.Text = "";
                this.IconLabel.TextColor = Food.Resources.StaticResource.WhiteColor;
                this.ContentLabel.TextColor = Food.Resources.StaticResource.WhiteColor;
                this.MainContent.BackgroundColor = Food.Resources.StaticResource.WarningColor;
                this.CloseToastButton.TextColor = Food.Resources.StaticResource.WhiteColor;
                break;
            case ToastTypeEnum.Error:
                this.IconLabel.Text = "";
                this.IconLabel.TextColor = Food.Resources.StaticResource.WhiteColor;
                this.ContentLabel.TextColor = Food.Resources.StaticResource.WhiteColor;
                this.MainContent.BackgroundColor = Food.Resources.StaticResource.ErrorColor;
                this.CloseToastButton.TextColor = Food.Resources.StaticResource.WhiteColor;
                break;
            case ToastTypeEnum.Warning:
                this.IconLabel.Text = "";
                this.IconLabel.TextColor = Food.Resources.StaticResource.WhiteColor;
                this.ContentLabel.TextColor = Food.Resources.StaticResource.WhiteColor;
                this.MainContent.BackgroundColor = Food.Resources.StaticResource.WarningColor;
                this.CloseToastButton.TextColor = Food.Resources.StaticResource.WhiteColor;
                break;
            default:
                this.IconLabel.Text = "";
                this.IconLabel.TextColor = Food.Resources.StaticResource.WhiteColor;
                this.ContentLabel.TextColor = Food.Resources.StaticResource.WhiteColor;
                this.MainContent.BackgroundColor = Food.Resources.StaticResource.SuccessColor;
                this.CloseToastButton.TextColor = Food.Resources.StaticResource.WhiteColor;
                break;
        }
        // Icon text and colour are set above even when hasIcon is false; this line only hides the
        // label.
        this.IconLabel.IsVisible = hasIcon;
        this.ContentLabel.Text = message;
    }

    private async void CloseToastButton_Clicked(object sender, EventArgs e) => await HandleExceptionAsync(async () =>
    {
        await this.UseLockAsync(async () =>
        {
            // Pops whichever popup is on top of the shared stack, with animation, and does nothing
            // when the stack is empty; this toast closes only if it is the top popup.
            if (PopupNavigation.Instance.PopupStack.Count > 0)
                await PopupNavigation.Instance.PopAsync(true);
        });
    });
}
