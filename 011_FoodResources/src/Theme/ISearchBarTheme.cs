/*
 * Two MAUI styles for search bar frames, one of them for headers.
 */
namespace Food.Resources.Theme;
public interface ISearchBarTheme
{
    Style HeaderSearchBarFrameStyle { get; }

    Style SearchBarFrameStyle { get; }
}
