/*
 * Extends CollectionView with one bindable boolean, IOS_DelaysContentTouches, defaulting to false
 * and exposed through a plain property wrapper; the OnPropertyChanged override only forwards to
 * the base class.
 */
namespace JalbeRa.Controls;
[XamlCompilation(XamlCompilationOptions.Compile)]
public class CustomCollectionView : CollectionView
{
    protected override void OnPropertyChanged([System.Runtime.CompilerServices.CallerMemberName] string? propertyName = null)
    {
        base.OnPropertyChanged(propertyName);
    }

    public static readonly BindableProperty IOS_DelaysContentTouchesProperty = BindableProperty.Create(nameof(IOS_DelaysContentTouches), typeof(bool), typeof(CustomCollectionView), false);

    public bool IOS_DelaysContentTouches
    {
        get => (bool)GetValue(IOS_DelaysContentTouchesProperty);
        set => SetValue(IOS_DelaysContentTouchesProperty, value);
    }
}
