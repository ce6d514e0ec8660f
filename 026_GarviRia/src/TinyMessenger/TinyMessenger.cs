using System;

namespace TinyMessenger
{
    #region Message Classes
    /// <summary>
    /// Represents an ITinyMessageSubscription error handler
    /// </summary>
    public class DefaultSubscriberErrorHandler : ISubscriberErrorHandler
    {
        /// <summary>
        /// The body is empty, so any subscriber exception handed to this handler is dropped.
        /// </summary>
        public void Handle(ITinyMessage message, System.Exception exception)
        {

        }
    }
    /// <summary>
    /// Base class for messages that keeps a weak reference to the sender
    /// </summary>
    public abstract class TinyMessageBase : ITinyMessage
    {
        // Ctor
        public TinyMessageBase(object sender)
        {
            if (sender == null)
                throw new ArgumentNullException("sender");

            // The sender is held weakly so a pending message does not keep it alive. Sender
            // returns null once the sender has been collected.
            _Sender = new WeakReference(sender);
        }

        // Sender
        private WeakReference _Sender;
        public object Sender
        {
            get
            {
                return (_Sender == null) ? null : _Sender.Target;
            }
        }
    }
    /// <summary>
    /// Generic message with user specified content
    /// </summary>
    public class GenericTinyMessage<TContent> : TinyMessageBase
    {
        // Ctor
        /// <summary>
        /// Initializes a new instance of the <see cref="GenericTinyMessage{TContent}"/> class.
        /// </summary>
        /// <param name="sender">Message sender (usually "this")</param>
        /// <param name="content">Message content</param>
        public GenericTinyMessage(object sender, TContent content)
            : base(sender)
        {
            this.Content = content;
        }

        /// <summary>
        /// Contents of the message
        /// </summary>
        public TContent Content { get; protected set; }
    }

    /// <summary>
    /// Generic message with user specified content and a cancel action
    /// </summary>
    public class CancellableGenericTinyMessage<TContent> : TinyMessageBase
    {
        // Ctor
        public CancellableGenericTinyMessage(object sender, TContent content, System.Action cancelAction)
            : base(sender)
        {
            // Receivers may invoke Cancel directly, so a null action is rejected at construction.
            if (cancelAction == null)
                throw new ArgumentNullException("cancelAction");

            this.Content = content;
            this.Cancel = cancelAction;
        }

        // Cancel
        public System.Action Cancel { get; protected set; }

        // Content
        public TContent Content { get; protected set; }
    }
    #endregion

    #region ITinyMessageSubscription Classes
    /// <summary>
    /// Token returned on subscription; disposing it unsubscribes from the hub
    /// </summary>
    public sealed class TinyMessageSubscriptionToken : IDisposable
    {
        private WeakReference _Hub;
        private Type _MessageType;

        // Ctor
        public TinyMessageSubscriptionToken(ITinyMessengerHub hub, Type messageType)
        {
            if (hub == null)
                throw new ArgumentNullException("hub");

            // Only types implementing ITinyMessage are accepted, because Dispose builds
            // Unsubscribe<T> from this type.
            if (typeof(ITinyMessage).IsAssignableFrom(messageType) == false)
                throw new ArgumentOutOfRangeException("messageType");

            // The hub is held weakly so an outstanding token does not keep it alive. Disposing
            // after the hub has been collected does nothing.
            _Hub = new WeakReference(hub);
            _MessageType = messageType;
        }

        // Dispose
        public void Dispose()
        {
            if (_Hub.IsAlive)
            {
                var hub = _Hub.Target as ITinyMessengerHub;

                if (hub != null)
                {
                    // Have to use reflection here due to "Unsubscribe"'s generic type parameter contravariance
                    typeof(ITinyMessengerHub).GetMethod("Unsubscribe", new Type[] { typeof(TinyMessageSubscriptionToken) })
                        .MakeGenericMethod(_MessageType)
                        .Invoke(hub, new object[] { this });
                }
            }

            GC.SuppressFinalize(this);
        }
    }

    /// <summary>
    /// Default message proxy that delivers messages directly to the subscription
    /// </summary>
    public sealed class DefaultTinyMessageProxy : ITinyMessageProxy
    {
        // Singleton instance
        private static readonly DefaultTinyMessageProxy _Instance;
        /// <summary>
        /// The static constructor creates the single instance once, and the private constructor
        /// prevents any other from being made.
        /// </summary>
        static DefaultTinyMessageProxy()
        {
            _Instance = new DefaultTinyMessageProxy();
        }
        public static DefaultTinyMessageProxy Instance { get { return _Instance; } }

        // Ctor
        private DefaultTinyMessageProxy() { }

        // Deliver (direct invokation)
        public void Deliver(ITinyMessage message, ITinyMessageSubscription subscription)
        {
            // Delivery runs synchronously on the publishing thread, so the publisher waits for
            // each subscriber to finish.
            subscription.Deliver(message);
        }
    }

    public class TinyMessengerSubscriptionException : Exception
    {
        public TinyMessengerSubscriptionException(Type messageType, string reason)
            : base(string.Format(ERROR_TEXT, messageType, reason))
        {
        }

        public TinyMessengerSubscriptionException(Type messageType, string reason, Exception innerException)
            : base(String.Format(ERROR_TEXT, messageType, reason), innerException)
        {
        }

        /// <summary>
        /// {0} receives the message type and {1} the reason.
        /// </summary>
        private const string ERROR_TEXT = "Unable to add subscription for {0} : {1}";
    }
    #endregion
}
