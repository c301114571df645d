namespace Food.Resources
{
    /// <summary>
    /// XAML markup extension: <c>{resources:StaticResource Name}</c> gives the value of <see cref="StaticResource"/>'s
    /// member of that name (a colour, a picture, a font, ...), as <c>{x:Static resources:StaticResource.Name}</c> does.
    /// </summary>
    [ContentProperty(nameof(Name))]
    public class StaticResourceExtension : IMarkupExtension
    {
        public string Name { get; set; }

        public object ProvideValue(IServiceProvider serviceProvider) => typeof(StaticResource).GetProperty(Name)!.GetValue(null);
    }

    /// <summary>
    /// XAML markup extension: <c>{resources:StaticStyle Name}</c> gives <see cref="StaticStyle"/>'s style of that name.
    /// </summary>
    [ContentProperty(nameof(Name))]
    public class StaticStyleExtension : IMarkupExtension
    {
        public string Name { get; set; }

        public object ProvideValue(IServiceProvider serviceProvider) => typeof(StaticStyle).GetProperty(Name)!.GetValue(null);
    }
}
