using System.ComponentModel;
using System.Dynamic;
using System.Linq.Expressions;
using System.Runtime.CompilerServices;
using JalbeRa.Helpers;
using JalbeRa.Resources.TranslateService;

namespace JalbeRa.ViewModels
{
    /// <summary>
    /// Base of the view models: change notification for bindings, raised by name, by the calling
    /// member or by a property selector.
    /// </summary>
    public class BaseViewModel : INotifyPropertyChanged
    {
        /// <summary>
        /// Resolved on every access; it is also the format provider of the current language.
        /// </summary>
        protected static ITranslateService _translateService => DependencyService.Get<ITranslateService>();

        public event PropertyChangedEventHandler PropertyChanged;

        public void RaisePropertyChanged([CallerMemberName] string propertyName = null)
            => PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));

        /// <summary>
        /// Raises the property that the selector names, e.g. x =&gt; x.IsNewUser raises "IsNewUser".
        /// </summary>
        public void RaisePropertyChanged<T>(Expression<Func<T, object>> property)
            => RaisePropertyChanged(property.GetPropertyName());

        /// <summary>
        /// Untyped selector of this view model's own property, e.g. x =&gt; x.Status: the selector is
        /// run on a recorder that notes the last member it reads, and that name is raised.
        /// </summary>
        public void RaisePropertyChanged(Func<dynamic, object> property)
        {
            var recorder = new MemberNameRecorder();
            property(recorder);
            RaisePropertyChanged(recorder.Name);
        }

        private class MemberNameRecorder : DynamicObject
        {
            public string Name { get; private set; }

            public override bool TryGetMember(GetMemberBinder binder, out object result)
            {
                Name = binder.Name;
                result = this;
                return true;
            }
        }
    }
}
