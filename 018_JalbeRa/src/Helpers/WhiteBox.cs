/*
 * Exposes a target object's fields, properties and methods, including non-public ones, through
 * dynamic member access. Each get, set or call looks the name up on the stored type with the flags
 * from _flags, non-public members first and then public ones, and then applies reflection to the
 * stored target. A failed lookup throws instead of returning false, so the caller learns which
 * name and type failed.
 */
using System;
using System.Dynamic;
using System.Linq;
using System.Reflection;
using System.Diagnostics.CodeAnalysis;

namespace JalbeRa.Helpers
{
    /// <summary>
    /// Provides a way to (console) "play" with internal (or even private) members.
    /// </summary>
    [ExcludeFromCodeCoverage]
    public class WhiteBox : DynamicObject
    {
        protected readonly object _target;
        protected readonly Type _type;

        /// <summary>
        /// Virtual so a derived class can pick other flags; the error messages say "static" when
        /// these include Static.
        /// </summary>
        protected virtual BindingFlags _flags => BindingFlags.Instance | BindingFlags.FlattenHierarchy;

        /// <summary>
        /// A null target throws before GetType is reached; this constructor sets _type to the
        /// target's runtime type.
        /// </summary>
        public WhiteBox(object target) : this(target ?? throw new ArgumentNullException(nameof(target)), target.GetType())
        { }

        protected WhiteBox(object target, Type type)
        {
            _target = target;
            _type = type;
        }

        public override bool TryGetMember(GetMemberBinder binder, out object result)
        {
            // The var pattern always matches, so when both lookups return null no case applies and
            // control reaches the throw below.
            if ((_type.FindFieldOrProperty(binder.Name, _flags | BindingFlags.NonPublic) ?? _type.FindFieldOrProperty(binder.Name, _flags | BindingFlags.Public)) is var info)
                switch (info)
                {
                    case PropertyInfo prop:
                        result = prop.GetValue(_target);
                        return true;

                    case FieldInfo field:
                        result = field.GetValue(_target);
                        return true;
                }

            result = null;
            // result is an out parameter, so it is assigned before throwing.
            throw new InvalidOperationException($"No gettable {((_flags & BindingFlags.Static) == 0 ? "instance" : "static")} field or property (public or otherwise) named '{binder.Name}' was found on type {_type}");
        }

        public override bool TrySetMember(SetMemberBinder binder, object value)
        {
            if ((_type.FindFieldOrProperty(binder.Name, _flags | BindingFlags.NonPublic) ?? _type.FindFieldOrProperty(binder.Name, _flags | BindingFlags.Public)) is var info)
                switch (info)
                {
                    case PropertyInfo prop:
                        prop.SetValue(_target, value);
                        return true;

                    case FieldInfo field:
                        field.SetValue(_target, value);
                        return true;
                }

            throw new InvalidOperationException($"No settable {((_flags & BindingFlags.Static) == 0 ? "instance" : "static")} field or property (public or otherwise) named '{binder.Name}' was found on type {_type}");
        }

        public override bool TryInvokeMember(InvokeMemberBinder binder, object[] args, out object result)
        {
            var method = _type.FindMatchingMethod(binder.Name, _flags | BindingFlags.NonPublic, args) ?? _type.FindMatchingMethod(binder.Name, _flags | BindingFlags.Public, args);
            if (method != null)
            {
                var methodParams = method.GetParameters();
                for (int i = 0; i < methodParams.Length; i++)
                {
                    // A null argument for a parameter that has a default value is replaced by that
                    // default, so null can stand for "use the default".
                    if (args[i] == null && methodParams[i].HasDefaultValue)
                        args[i] = methodParams[i].DefaultValue;
                }
                // Exceptions from the called method reach the caller wrapped in
                // TargetInvocationException.
                result = method.Invoke(_target, args);
                return true;
            }

            result = null;
            throw new InvalidOperationException($"No suitable {((_flags & BindingFlags.Static) == 0 ? "instance" : "static")} method (public or otherwise) named '{binder.Name}' for args [{string.Join(", ", args.Select(x => x == null ? "<null>" : x.ToString()))}] was found on type {_type}");
        }
    }
}
