using System.Collections;
using System.Collections.Generic;
using Microsoft.Maui.Controls;

namespace JalbeRa.Helpers
{
    /// <summary>
    /// Helper struct for creating styles.
    /// </summary>
    /// <example>
    /// <code>
    /// new StyleBuilder&lt;Entry&gt;(base) { // can pass in the base of your style
    ///     [Entry.BackgroundColorProperty]      = Colors.Green,
    ///     [Entry.VerticalTextAlignmentProperty] = TextAlignment.End,
    /// }
    /// </code>
    /// </example>
    /// <typeparam name="TElement">Styling to apply to a certain type.</typeparam>
    public struct StyleBuilder<TElement> : IEnumerable
    {
        private readonly Style _base;
        private List<Setter> _setters;

        public StyleBuilder(Style @base)
        {
            _base = @base;
            _setters = new List<Setter>();
        }

        /// <summary>
        /// Setters are appended in call order, and a property set twice gets two setters. The
        /// null-coalescing assignment covers a builder created without this constructor, whose list
        /// starts null.
        /// </summary>
        public object this[BindableProperty prop]
        {
            set => (_setters ??= new List<Setter>())
                .Add(new Setter { Property = prop, Value = value });
        }

        /// <summary>
        /// The collection-initializer form, { property, value }, of the indexer.
        /// </summary>
        public void Add(BindableProperty prop, object value) => this[prop] = value;

        IEnumerator IEnumerable.GetEnumerator() => (_setters ?? new List<Setter>()).GetEnumerator();

        /// <summary>
        /// Each call builds a new Style, but the Setter objects are added to it as is, so styles
        /// built from one builder share them.
        /// </summary>
        public Style ToStyle()
        {
            var ret = new Style(typeof(TElement))
            {
                BasedOn = _base
            };
            foreach (var setter in _setters)
                ret.Setters.Add(setter);
            return ret;
        }

        /// <summary>
        /// Lets an initializer block be assigned directly wherever a Style is expected.
        /// </summary>
        public static implicit operator Style(StyleBuilder<TElement> builder)
            => builder.ToStyle();
    }
}
