#if ANDROID
using Android.Graphics;
using Android.Graphics.Drawables;
using Android.Util;
using Android.Views;
using Android.Widget;
using Microsoft.Maui.ApplicationModel;
using Microsoft.Maui.Platform;
#endif
using Microsoft.Maui.Graphics;
using System.Collections.Generic;
using JalbeRa.CustomTypes;
using JalbeRa.Enums;
using System;
using Microsoft.Maui.Controls;
using System.Linq;
using JalbeRa.Helpers;
using System.IO;
using Color = Microsoft.Maui.Graphics.Color;

namespace JalbeRa.Services.Implementations
{
    public class BackgroundService : IBackgroundService
    {
        protected static IThreadService _threadService => DependencyService.Get<IThreadService>();
        private static IReportingErrorService _trackErrorService => DependencyService.Get<IReportingErrorService>();
        private static ISystemBarsService _systemBarsService => DependencyService.Get<ISystemBarsService>();

        public async void SetSingleColorBackground(Color color)
        {
            try
            {
                await _threadService.InvokeOnMainThreadAsync(() =>
                {
#if ANDROID
                    Platform.CurrentActivity.Window.SetBackgroundDrawable(new ColorDrawable(color.ToPlatform()));
#endif
                });
            }
            catch (Exception serviceException)
            {
                await _trackErrorService.ReportAsync(serviceException);
            }
        }

        public async void SetGradientBackground(List<Color> colors, GradientOrientationEnum orientation)
        {
            try
            {
                await _threadService.InvokeOnMainThreadAsync(() =>
                {
#if ANDROID
                    var colorsArray = colors.Select(x => (int)x.ToPlatform()).ToArray();
                    var gradientDrawable = new GradientDrawable(OrientationHelper.GetAndroidOrientation(orientation), colorsArray);
                    Platform.CurrentActivity.Window.SetBackgroundDrawable(gradientDrawable);
#endif
                });
            }
            catch (Exception serviceException)
            {
                await _trackErrorService.ReportAsync(serviceException);
            }
        }

        public void Android_SetSingleBackground(CustomImageSource customImageSource)
        {
            try
            {
#if ANDROID
                using var image = customImageSource.SourceAssembly.GetManifestResourceStream(customImageSource.Path);

                var dm = new DisplayMetrics();
                Platform.CurrentActivity.WindowManager.DefaultDisplay.GetRealMetrics(dm);
                var totalHeight = dm.HeightPixels;
                var totalWidth = dm.WidthPixels;

                var imageView = new ImageView(Platform.AppContext);
                imageView.SetScaleType(ImageView.ScaleType.CenterCrop);
                imageView.SetImageBitmap(BitmapFactory.DecodeStream(image));
                imageView.Layout(0, 0, totalWidth, totalHeight);

                var bg = new BitmapDrawable(Platform.CurrentActivity.Resources, GetBitmapFromView(imageView, totalHeight, totalWidth));

                Platform.CurrentActivity.Window.SetBackgroundDrawable(bg);
#endif
            }
            catch (Exception e)
            {
                _trackErrorService.ReportAsync(e);
            }
        }

#if ANDROID
        private Bitmap GetBitmapFromView(Android.Views.View view, int totalHeight, int totalWidth)
        {
            Bitmap bitmap = Bitmap.CreateBitmap(totalWidth, totalHeight, Bitmap.Config.Argb8888);
            Canvas canvas = new Canvas(bitmap);
            Drawable bgDrawable = view.Background;
            if (bgDrawable != null)
                bgDrawable.Draw(canvas);
            else
                canvas.DrawColor(Android.Graphics.Color.Black);

            view.Draw(canvas);
            return bitmap;
        }
#endif
    }
}
