// Stand-in for ObjectBuilder (not served by any registry): builds the objects a WorkItem adds. It picks the
// constructor (the one marked InjectionConstructor, else the only one, else the parameterless one), fills
// ServiceDependency and CreateNew parameters and properties, and registers the object with the event broker.
using System;
using System.Linq;
using System.Reflection;
using Microsoft.Practices.ObjectBuilder;

namespace Microsoft.Practices.CompositeUI
{
    internal static class Builder
    {
        public static object Create(WorkItem context, Type type)
        {
            ConstructorInfo constructor = ChooseConstructor(type);
            object[] arguments = constructor.GetParameters()
                .Select(p => Resolve(context, p.ParameterType, p.IsDefined(typeof(CreateNewAttribute), false)))
                .ToArray();
            object built;
            try
            {
                built = constructor.Invoke(arguments);
            }
            catch (TargetInvocationException ex) when (ex.InnerException != null)
            {
                System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw();
                throw;
            }
            BuildUp(context, built);
            return built;
        }

        /// <summary>Injects the properties of an object and registers its topics.</summary>
        public static void BuildUp(WorkItem context, object item)
        {
            foreach (PropertyInfo property in item.GetType().GetProperties(BindingFlags.Public | BindingFlags.Instance))
            {
                bool createNew = property.IsDefined(typeof(CreateNewAttribute), true);
                if (!property.CanWrite || !(createNew || property.IsDefined(typeof(ServiceDependencyAttribute), true)))
                {
                    continue;
                }
                object value = Resolve(context, property.PropertyType, createNew);
                try
                {
                    property.SetValue(item, value, null);
                }
                catch (TargetInvocationException ex) when (ex.InnerException != null)
                {
                    System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw();
                }
            }
            context.EventTopics.Register(item, context);
        }

        private static ConstructorInfo ChooseConstructor(Type type)
        {
            ConstructorInfo[] constructors = type.GetConstructors();
            ConstructorInfo marked = constructors.FirstOrDefault(c => c.IsDefined(typeof(InjectionConstructorAttribute), false));
            if (marked != null)
            {
                return marked;
            }
            if (constructors.Length == 1)
            {
                return constructors[0];
            }
            return constructors.FirstOrDefault(c => c.GetParameters().Length == 0)
                   ?? throw new InvalidOperationException("No constructor of " + type.FullName + " can be chosen.");
        }

        /// <summary>A CreateNew dependency is a new object built in the same WorkItem (and kept in its Items);
        /// any other is the building WorkItem itself, for a WorkItem type, or a registered service.</summary>
        private static object Resolve(WorkItem context, Type type, bool createNew)
        {
            if (createNew)
            {
                object created = Create(context, type);
                context.Items.Track(created);
                return created;
            }
            if (typeof(WorkItem).IsAssignableFrom(type) && type.IsInstanceOfType(context))
            {
                return context;
            }
            return context.Services.Get(type, true);
        }
    }
}
