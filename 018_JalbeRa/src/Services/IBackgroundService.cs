using Microsoft.Maui.Graphics;
using JalbeRa.CustomTypes;
using JalbeRa.Enums;
using System.Collections.Generic;

namespace JalbeRa.Services
{
    /// <summary>
    /// Service to set the background style of the device.
    /// </summary>
    public interface IBackgroundService
    {
        /// <summary>
        /// Set the plain background color of the device.
        /// </summary>
        void SetSingleColorBackground(Color color);

        /// <summary>
        /// Set a gradient background on the device for android and ios.
        /// </summary>
        /// <param name="colors">The colors, first the start color, then the end color.</param>
        /// <param name="orientation">THe orientation of the gradient.</param>
        void SetGradientBackground(List<Color> colors, GradientOrientationEnum orientation);

        /// <summary>
        /// Android set single background image.
        /// </summary>
        /// <param name="customImageSource">The custom image source.</param>
        void Android_SetSingleBackground(CustomImageSource customImageSource);
    }
}
