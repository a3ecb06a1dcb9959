using System;
using System.Collections.Concurrent;
using System.Linq;

namespace WriteBufferAO.Messaging
{
    /// <summary>
    /// Messaging helper class.
    /// </summary>
    public class Messenger
    {
        private static readonly object CreationLock = new object();
        private static readonly ConcurrentDictionary<MessengerKey, object> Dictionary = new ConcurrentDictionary<MessengerKey, object>();

        /// <summary>
        /// Key identity is recipient plus context, not message type, so one recipient holds at most
        /// one action per context.
        /// </summary>
        protected class MessengerKey
        {
            public object Recipient { get; private set; }

            public object Context { get; private set; }

            public MessengerKey(object recipient, object context)
            {
                Recipient = recipient;
                Context = context;
            }

            protected bool Equals(MessengerKey other)
            {
                return Equals(Recipient, other.Recipient) && Equals(Context, other.Context);
            }

            public override bool Equals(object obj)
            {
                if (obj == null)
                    return false;
                if (ReferenceEquals(this, obj))
                    return true;
                // Exact type match keeps equality symmetric when comparing against derived key
                // types.
                if (obj.GetType() != GetType())
                    return false;

                return Equals((MessengerKey)obj);
            }

            public override int GetHashCode()
            {
                unchecked
                {
                    // Equal recipient and context give equal hashes, as Equals requires; unchecked
                    // lets the multiply by 397 wrap instead of throwing.
                    return ((Recipient != null ? Recipient.GetHashCode() : 0) * 397) ^ (Context != null ? Context.GetHashCode() : 0);
                }
            }
        }

        private static Messenger _instance;

        /// <summary>
        /// Default instance of Messenger class.
        /// </summary>
        public static Messenger Default
        {
            get
            {
                // Double-checked lock: only callers arriving before creation enter the lock; later
                // reads skip it.
                if (_instance == null)
                {
                    lock (CreationLock)
                    {
                        if (_instance == null)
                        {
                            _instance = new Messenger();
                        }
                    }
                }

                return _instance;
            }
        }

        /// <summary>
        /// Prohibit instantiation from outside. Force usage of <see cref="Default"/> instance.
        /// </summary>
        private Messenger() { }

        /// <summary>
        /// Registers a recipient for a type of message. The action parameter will be executed when a message of type T is sent.
        /// </summary>
        /// <param name="recipient">Recipient that will receive the message.</param>
        /// <param name="action">Action that will be executed when a message of type T is sent.</param>
        public void Register<T>(object recipient, Action<T> action)
        {
            Register(recipient, action, null);
        }

        /// <summary>
        /// Registers a recipient for a type of message. The action parameter will be executed when a message of type T is sent.
        /// </summary>
        /// <param name="recipient">Recipient that will receive the message.</param>
        /// <param name="action">Action that will be executed when a message of type T is sent.</param>
        /// <param name="context">Optional - additional context object for filtering.</param>
        public void Register<T>(object recipient, Action<T> action, object context)
        {
            var key = new MessengerKey(recipient, context);
            // TryAdd keeps the first action, so registering the same recipient and context again,
            // even for another message type, is ignored.
            Dictionary.TryAdd(key, action);
        }

        /// <summary>
        /// Unregisters all <see cref="Action"/> tied to the recipient.
        /// </summary>
        /// <param name="recipient">Recipient that no longer wants to receive the message.</param>
        public void Unregister(object recipient)
        {
            Unregister(recipient, null);
        }

        /// <summary>
        /// Unregisters all <see cref="Action"/> tied to the recipient.
        /// </summary>
        /// <param name="recipient">Recipient that no longer wants to receive the message.</param>
        /// <param name="context">Optional - additional context object for filtering.</param>
        public void Unregister(object recipient, object context)
        {
            var key = new MessengerKey(recipient, context);

            // remove key
            object value;
            // Removes only the entry for this exact context; unregistering with a null context
            // leaves context-bound registrations in place.
            Dictionary.TryRemove(key, out value);
        }

        /// <summary>
        /// Sends a message. Message will trigger the registered action that handles the message.
        /// </summary>
        /// <param name="message">Message that will triggers the registered actions.</param>
        public void Send<T>(T message)
        {
            // A null context reaches only registrations made without a context.
            Send(message, null);
        }

        /// <summary>
        /// Send a message. Message will trigger the registered action that handles the message.
        /// </summary>
        /// <param name="message">Message that will triggers the registered actions.</param>
        /// <param name="context">Optional - additional context object for filtering</param>
        public void Send<T>(T message, object context)
        {
            // select actions that have the correct context
            var actionContextPair = context == null
                ? Dictionary.Where(r => r.Key.Context == null)
                : Dictionary.Where(r => r.Key.Context != null && r.Key.Context.Equals(context));

            // OfType drops actions whose parameter cannot accept T. Handlers run synchronously on
            // the sender's thread, and enumerating the concurrent dictionary tolerates
            // registrations changing during the loop.
            foreach (var action in actionContextPair.Select(x => x.Value).OfType<Action<T>>())
            {
                // run actions
                action?.Invoke(message);
            }
        }
    }
}
