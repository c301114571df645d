// Stand-in for the Composite UI Application Block and ObjectBuilder (not served by any registry): the injection
// and smart-part attributes the Food Management module puts on its classes. The Builder (Builder.cs) reads them.
using System;

namespace Microsoft.Practices.CompositeUI
{
    /// <summary>A constructor parameter or property filled with a service of the WorkItem (or its parents).
    /// A parameter or property of a WorkItem type gets the WorkItem that builds the object.</summary>
    [AttributeUsage(AttributeTargets.Parameter | AttributeTargets.Property)]
    public sealed class ServiceDependencyAttribute : Attribute
    {
    }
}

namespace Microsoft.Practices.ObjectBuilder
{
    /// <summary>A constructor parameter or property filled with a new object of its type, built (and injected)
    /// in the same WorkItem.</summary>
    [AttributeUsage(AttributeTargets.Parameter | AttributeTargets.Property)]
    public sealed class CreateNewAttribute : Attribute
    {
    }

    /// <summary>The constructor the Builder calls when a class has more than one.</summary>
    [AttributeUsage(AttributeTargets.Constructor)]
    public sealed class InjectionConstructorAttribute : Attribute
    {
    }
}

namespace Microsoft.Practices.CompositeUI.SmartParts
{
    /// <summary>Marks a view that workspaces show.</summary>
    [AttributeUsage(AttributeTargets.Class)]
    public sealed class SmartPartAttribute : Attribute
    {
    }

    /// <summary>What a workspace is told about a smart part it shows.</summary>
    public interface ISmartPartInfo
    {
        string Title { get; set; }
    }

    /// <summary>A place that shows smart parts (the shell adds them to a WorkItem's Workspaces by name).</summary>
    public interface IWorkspace
    {
        void Show(object smartPart);
        void Show(object smartPart, ISmartPartInfo smartPartInfo);
        /// <summary>Closes the smart part if this workspace shows it; does nothing otherwise.</summary>
        void Close(object smartPart);
    }
}
