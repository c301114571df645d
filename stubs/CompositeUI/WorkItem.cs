// Stand-in for the Composite UI Application Block (not served by any registry): WorkItem and its collections
// (Services, State, Items, SmartParts, WorkItems, Workspaces, EventTopics) and ModuleInit, as the Food Management
// module and its shell use them. Objects added with AddNew are built and injected by the Builder (Builder.cs).
using System;
using System.Collections;
using System.Collections.Generic;
using Microsoft.Practices.CompositeUI.EventBroker;
using Microsoft.Practices.CompositeUI.SmartParts;

namespace Microsoft.Practices.CompositeUI
{
    /// <summary>A container of services, state, built objects and workspaces. A child WorkItem finds the
    /// services and workspaces of its parents; topics live in the root WorkItem.</summary>
    public class WorkItem
    {
        private readonly EventTopicCollection _eventTopics = new EventTopicCollection();

        public WorkItem()
        {
            Services = new ServiceCollection(this);
            State = new State();
            Items = new ManagedObjectCollection<object>(this);
            SmartParts = new ManagedObjectCollection<object>(this);
            WorkItems = new ManagedObjectCollection<WorkItem>(this);
            Workspaces = new WorkspaceCollection(this);
        }

        public WorkItem Parent { get; private set; }

        public WorkItem RootWorkItem => Parent == null ? this : Parent.RootWorkItem;

        public ServiceCollection Services { get; }

        public State State { get; }

        /// <summary>Objects built in this WorkItem; removing one stops its event subscriptions.</summary>
        public ManagedObjectCollection<object> Items { get; }

        public ManagedObjectCollection<object> SmartParts { get; }

        public ManagedObjectCollection<WorkItem> WorkItems { get; }

        public WorkspaceCollection Workspaces { get; }

        public EventTopicCollection EventTopics => Parent == null ? _eventTopics : RootWorkItem.EventTopics;

        /// <summary>Called once a child WorkItem is built and attached to its parent.</summary>
        protected virtual void OnInitialized()
        {
        }

        internal void Attach(WorkItem parent)
        {
            Parent = parent;
            OnInitialized();
        }
    }

    /// <summary>Services by type, looked up in the WorkItem and then in its parents.</summary>
    public class ServiceCollection
    {
        private readonly WorkItem _owner;
        private readonly Dictionary<Type, object> _services = new Dictionary<Type, object>();

        internal ServiceCollection(WorkItem owner)
        {
            _owner = owner;
        }

        public void Add<TService>(TService service)
        {
            Add(typeof(TService), service);
        }

        public void Add(Type serviceType, object service)
        {
            _services[serviceType] = service;
        }

        public TService Get<TService>()
        {
            return (TService)Get(typeof(TService), false);
        }

        /// <summary>With ensureExists True a missing service throws ServiceMissingException.</summary>
        public TService Get<TService>(bool ensureExists)
        {
            return (TService)Get(typeof(TService), ensureExists);
        }

        public object Get(Type serviceType, bool ensureExists)
        {
            for (WorkItem item = _owner; item != null; item = item.Parent)
            {
                if (item.Services._services.TryGetValue(serviceType, out object service))
                {
                    return service;
                }
            }
            if (ensureExists)
            {
                throw new ServiceMissingException(serviceType);
            }
            return null;
        }
    }

    public class ServiceMissingException : Exception
    {
        public ServiceMissingException(Type serviceType)
            : base("The service " + serviceType.FullName + " is not registered.")
        {
        }
    }

    /// <summary>Values kept by key for the views of a WorkItem; a missing key reads as Nothing.</summary>
    public class State
    {
        private readonly Dictionary<string, object> _values = new Dictionary<string, object>();

        public object this[string key]
        {
            get => _values.TryGetValue(key, out object value) ? value : null;
            set => _values[key] = value;
        }

        public void Remove(string key)
        {
            _values.Remove(key);
        }
    }

    /// <summary>Objects of a WorkItem. AddNew builds one (constructor and property injection, event
    /// registration); Add registers an existing object; Remove unregisters it from the event broker.</summary>
    public class ManagedObjectCollection<TItem> : IEnumerable<TItem> where TItem : class
    {
        private readonly WorkItem _owner;
        private readonly List<TItem> _items = new List<TItem>();

        internal ManagedObjectCollection(WorkItem owner)
        {
            _owner = owner;
        }

        public TTypeToBuild AddNew<TTypeToBuild>() where TTypeToBuild : TItem
        {
            object built = Builder.Create(_owner, typeof(TTypeToBuild));
            _items.Add((TItem)built);
            if (built is WorkItem child)
            {
                child.Attach(_owner);
            }
            return (TTypeToBuild)built;
        }

        public void Add(TItem item)
        {
            Builder.BuildUp(_owner, item);
            _items.Add(item);
        }

        internal void Track(object item)
        {
            _items.Add((TItem)item);
        }

        public void Remove(TItem item)
        {
            if (_items.Remove(item))
            {
                _owner.EventTopics.Unregister(item);
            }
        }

        public bool Contains(TItem item) => _items.Contains(item);

        public IEnumerator<TItem> GetEnumerator() => _items.GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>Workspaces by name; a name is looked up in the WorkItem and then in its parents.</summary>
    public class WorkspaceCollection : IEnumerable<IWorkspace>
    {
        private readonly WorkItem _owner;
        private readonly Dictionary<string, IWorkspace> _workspaces = new Dictionary<string, IWorkspace>();

        internal WorkspaceCollection(WorkItem owner)
        {
            _owner = owner;
        }

        public void Add(IWorkspace workspace, string name)
        {
            _workspaces[name] = workspace;
        }

        public IWorkspace this[string name]
        {
            get
            {
                for (WorkItem item = _owner; item != null; item = item.Parent)
                {
                    if (item.Workspaces._workspaces.TryGetValue(name, out IWorkspace workspace))
                    {
                        return workspace;
                    }
                }
                return null;
            }
        }

        public IEnumerator<IWorkspace> GetEnumerator() => _workspaces.Values.GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>A module's entry point: the shell builds it in the root WorkItem and calls Load.</summary>
    public class ModuleInit
    {
        public virtual void Load()
        {
        }
    }
}
