/*
 * Extension methods that build MAUI Bindings from lambda expressions instead of path strings. Each
 * overload turns the lambda into a path with GetPath and sets the binding on the target with the
 * given object as source. The context-only overloads use the target itself as the source. The
 * converter overloads route through BuildBinding, which passes the plain function to
 * Converters.CustomConverter.Create.
 */
using System;
using System.ComponentModel;
using System.Linq.Expressions;
using Microsoft.Maui.Controls;

namespace JalbeRa.Helpers
{
    [Obsolete]
    public static class BindingHelper
    {
        public static void SetBinding<TContext, TResult>(this TContext context, BindableProperty property,
                                                         Expression<Func<TContext, TResult>> pathExpr,
                                                         BindingMode mode = BindingMode.OneWay)
        where TContext : BindableObject
        {
            // Binds to the object's own properties, since the same object is passed as both target
            // and source.
            SetBinding<TContext, TContext, TResult>(context, property, context, pathExpr, mode);
        }

        /// <summary>
        /// The source is a separate object that raises PropertyChanged, and the mode defaults to
        /// one-way.
        /// </summary>
        public static void SetBinding<TTarget, TContext, TResult>(this TTarget target, BindableProperty property, TContext context,
                                                                  Expression<Func<TContext, TResult>> pathExpr,
                                                                  BindingMode mode = BindingMode.OneWay)
            where TTarget : BindableObject
            where TContext : INotifyPropertyChanged
        {
            target.SetBinding(property, new Binding(GetPath(pathExpr), mode, source: context));
        }

        public static void SetBinding<TContext, TSource, TConverted>(this TContext context, BindableProperty property,
                                                                     Expression<Func<TContext, TSource>> pathExpr,
                                                                     Func<TSource, TConverted> converter,
                                                                     BindingMode mode = BindingMode.OneWay)
        where TContext : BindableObject
        {
            SetBinding<TContext, TContext, TSource, TConverted>(context, property, context, pathExpr, converter, mode);
        }

        /// <summary>
        /// Same as the path-only overload, but the binding carries a converter made from the given
        /// function.
        /// </summary>
        public static void SetBinding<TTarget, TContext, TSource, TConverted>(this TTarget target, BindableProperty property, 
                                                                              TContext context,
                                                                              Expression<Func<TContext, TSource>> pathExpr,
                                                                              Func<TSource, TConverted> converter,
                                                                              BindingMode mode = BindingMode.OneWay)
            where TTarget : BindableObject
            where TContext : INotifyPropertyChanged
        {
            target.SetBinding(property, BuildBinding(target, property, context, pathExpr, converter, mode));
        }

        public static Binding BuildBinding<TTarget, TContext, TSource, TConverted>(TTarget target, BindableProperty property, 
                                                                              TContext context,
                                                                              Expression<Func<TContext, TSource>> pathExpr,
                                                                              Func<TSource, TConverted> converter,
                                                                              BindingMode mode = BindingMode.OneWay)
            where TTarget : BindableObject
            where TContext : INotifyPropertyChanged
        {
            return new Binding(
                source: context,
                path: GetPath(pathExpr),
                mode: mode,
                converter: Converters.CustomConverter.Create(converter)
            );
		}

        /// <summary>
        /// Takes the path from the expression's text by dropping everything up to and including the
        /// first dot, so x =&gt; x.Name.Length gives body text "x.Name.Length" and path
        /// "Name.Length". With no dot, IndexOf returns -1 and the whole text is kept. Only a plain
        /// member chain on the parameter yields text that reads as a binding path.
        /// </summary>
        private static string GetPath<TContext, TResult>(Expression<Func<TContext, TResult>> pathExpr)
        {
            var path = pathExpr.Body.ToString();
            path = path.Substring(path.IndexOf(".") + 1);
            return path;
        }
    }
}
