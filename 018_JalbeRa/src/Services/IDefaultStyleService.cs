using Microsoft.Maui.Controls;

namespace JalbeRa.Services
{
    /// <summary>
    /// Responsible for setting default styles.
    /// </summary>
    public interface IDefaultStyleService
    {
        /// <summary>
        /// Get a default style of a element.
        /// </summary>
        /// <param name="element">Th element you wnat a default style for.</param>
        /// <returns>A default style.</returns>
        Style GetDefaultStyle<TElement>(TElement element) where TElement : Element;
    }
}
