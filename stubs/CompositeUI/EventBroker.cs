// Stand-in for the Composite UI Application Block's event broker (not served by any registry): topics named by
// strings, published by .NET events marked EventPublication or by EventTopic.Fire, delivered to every method
// marked EventSubscription on the objects the WorkItems built.
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.ExceptionServices;
using System.Threading;

namespace Microsoft.Practices.CompositeUI.EventBroker
{
    /// <summary>
    /// Keeps string-named topics: EventTopicCollection.Register hooks an object's EventSubscription
    /// methods and EventPublication events into topics, and EventTopic.Fire calls each subscriber,
    /// using the subscriber's captured synchronization context for UserInterface delivery. Unlike
    /// the Composite UI Application Block, this ThreadOption has no Background member.
    /// </summary>
    public enum ThreadOption
    {
        /// <summary>On the thread that fires the topic.</summary>
        Publisher,
        /// <summary>On the thread that built the subscriber (the user interface thread).</summary>
        UserInterface
    }

    /// <summary>
    /// Only Global exists here, while the library also offers WorkItem and Descendants scopes.
    /// </summary>
    public enum PublicationScope
    {
        /// <summary>Every subscriber of the topic, in any WorkItem.</summary>
        Global
    }

    /// <summary>A .NET event of the object whose raising fires the named topic.</summary>
    [AttributeUsage(AttributeTargets.Event, AllowMultiple = true)]
    public sealed class EventPublicationAttribute : Attribute
    {
        public EventPublicationAttribute(string topic)
            : this(topic, PublicationScope.Global)
        {
        }

        public EventPublicationAttribute(string topic, PublicationScope scope)
        {
            Topic = topic;
            Scope = scope;
        }

        public string Topic { get; }
        public PublicationScope Scope { get; }
    }

    /// <summary>A method (sender As Object, e As EventArgs or a subclass) called when the named topic fires.</summary>
    [AttributeUsage(AttributeTargets.Method, AllowMultiple = true)]
    public sealed class EventSubscriptionAttribute : Attribute
    {
        public EventSubscriptionAttribute(string topic)
        {
            Topic = topic;
        }

        public EventSubscriptionAttribute(string topic, ThreadOption thread)
        {
            Topic = topic;
            Thread = thread;
        }

        public string Topic { get; }
        public ThreadOption Thread { get; set; }
    }

    /// <summary>One named topic with its subscribers and publishers.</summary>
    public class EventTopic
    {
        private sealed class Subscription
        {
            public object Subscriber;
            public MethodInfo Method;
            public ThreadOption Thread;
            public SynchronizationContext Context;
            public int ThreadId;
        }

        private sealed class Publication
        {
            public object Publisher;
            public EventInfo Event;
            public Delegate Handler;
            public WorkItem WorkItem;
            public PublicationScope Scope;
            public EventTopic Topic;

            public void OnEvent(object sender, EventArgs e)
            {
                Topic.Fire(sender, e, WorkItem, Scope);
            }
        }

        private readonly List<Subscription> _subscriptions = new List<Subscription>();
        private readonly List<Publication> _publications = new List<Publication>();

        internal EventTopic(string name)
        {
            Name = name;
        }

        public string Name { get; }

        /// <summary>Calls every subscriber in the order they were built. A subscriber's exception is thrown
        /// after all of them were called.</summary>
        public void Fire(object sender, EventArgs e, WorkItem workItem, PublicationScope scope)
        {
            // The workItem and scope arguments are ignored, so every subscriber of the topic is
            // called. The library instead narrows delivery by PublicationScope.
            Subscription[] subscriptions;
            lock (_subscriptions)
            {
                subscriptions = _subscriptions.ToArray();
            }
            Exception first = null;
            foreach (Subscription subscription in subscriptions)
            {
                try
                {
                    Deliver(subscription, sender, e);
                }
                catch (TargetInvocationException ex) when (ex.InnerException != null)
                {
                    first = first ?? ex.InnerException;
                }
            }
            // Only the first subscriber exception is rethrown and any later ones are dropped,
            // whereas the library gathers them all into one EventTopicException.
            if (first != null)
            {
                ExceptionDispatchInfo.Capture(first).Throw();
            }
        }

        private static void Deliver(Subscription subscription, object sender, EventArgs e)
        {
            object[] args = { sender, e };
            bool otherThread = subscription.Thread == ThreadOption.UserInterface && subscription.Context != null
                               && Thread.CurrentThread.ManagedThreadId != subscription.ThreadId;
            if (!otherThread)
            {
                subscription.Method.Invoke(subscription.Subscriber, args);
                return;
            }
            Exception failure = null;
            subscription.Context.Send(_ =>
            {
                try
                {
                    subscription.Method.Invoke(subscription.Subscriber, args);
                }
                catch (Exception ex)
                {
                    failure = ex;
                }
            }, null);
            if (failure != null)
            {
                ExceptionDispatchInfo.Capture(failure).Throw();
            }
        }

        internal void AddSubscription(object subscriber, MethodInfo method, ThreadOption thread)
        {
            lock (_subscriptions)
            {
                _subscriptions.Add(new Subscription
                {
                    Subscriber = subscriber,
                    Method = method,
                    Thread = thread,
                    Context = SynchronizationContext.Current,
                    ThreadId = Thread.CurrentThread.ManagedThreadId
                });
            }
        }

        internal void AddPublication(object publisher, EventInfo eventInfo, WorkItem workItem, PublicationScope scope)
        {
            var publication = new Publication
            {
                Publisher = publisher, Event = eventInfo, WorkItem = workItem, Scope = scope, Topic = this
            };
            MethodInfo onEvent = typeof(Publication).GetMethod(nameof(Publication.OnEvent));
            publication.Handler = Delegate.CreateDelegate(eventInfo.EventHandlerType, publication, onEvent);
            eventInfo.AddEventHandler(publisher, publication.Handler);
            lock (_publications)
            {
                _publications.Add(publication);
            }
        }

        /// <summary>Drops the object's subscriptions and detaches the topic from its events.</summary>
        internal void Remove(object item)
        {
            lock (_subscriptions)
            {
                _subscriptions.RemoveAll(s => ReferenceEquals(s.Subscriber, item));
            }
            lock (_publications)
            {
                foreach (Publication publication in _publications.FindAll(p => ReferenceEquals(p.Publisher, item)))
                {
                    publication.Event.RemoveEventHandler(item, publication.Handler);
                    _publications.Remove(publication);
                }
            }
        }
    }

    /// <summary>The topics of a root WorkItem by name; a name not seen before makes a new topic.</summary>
    public class EventTopicCollection
    {
        private readonly Dictionary<string, EventTopic> _topics = new Dictionary<string, EventTopic>();

        public EventTopic this[string name]
        {
            get
            {
                lock (_topics)
                {
                    if (!_topics.TryGetValue(name, out EventTopic topic))
                    {
                        topic = new EventTopic(name);
                        _topics.Add(name, topic);
                    }
                    return topic;
                }
            }
        }

        /// <summary>Registers the object's EventSubscription methods and EventPublication events.</summary>
        internal void Register(object item, WorkItem workItem)
        {
            const BindingFlags flags = BindingFlags.Public | BindingFlags.Instance;
            Type type = item.GetType();
            foreach (MethodInfo method in type.GetMethods(flags))
            {
                foreach (EventSubscriptionAttribute attribute in method.GetCustomAttributes(typeof(EventSubscriptionAttribute), true))
                {
                    this[attribute.Topic].AddSubscription(item, method, attribute.Thread);
                }
            }
            foreach (EventInfo eventInfo in type.GetEvents(flags))
            {
                foreach (EventPublicationAttribute attribute in eventInfo.GetCustomAttributes(typeof(EventPublicationAttribute), true))
                {
                    this[attribute.Topic].AddPublication(item, eventInfo, workItem, attribute.Scope);
                }
            }
        }

        internal void Unregister(object item)
        {
            EventTopic[] topics;
            lock (_topics)
            {
                topics = new List<EventTopic>(_topics.Values).ToArray();
            }
            foreach (EventTopic topic in topics)
            {
                topic.Remove(item);
            }
        }
    }
}
