/*
 * Routes messages to the handlers registered for their type. Subscribe wraps each typed handler in
 * an untyped delegate and stores it with its message type. Publish picks every stored handler
 * whose type the published type can be assigned to and calls them in subscription order. One lock
 * guards the list, and delivery runs outside it on a copied list.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace TinyMessenger
{
    /// <summary>
    /// Delivers each published message to the subscribers of its type.
    /// </summary>
    public class TinyMessengerHub
    {
        private readonly object subscriptionsLock = new object();
        private readonly List<KeyValuePair<Type, Action<ITinyMessage>>> subscriptions = new List<KeyValuePair<Type, Action<ITinyMessage>>>();

        public void Subscribe<TMessage>(Action<TMessage> deliveryAction) where TMessage : class, ITinyMessage
        {
            lock (subscriptionsLock)
            {
                subscriptions.Add(new KeyValuePair<Type, Action<ITinyMessage>>(typeof(TMessage), m => deliveryAction((TMessage)m)));
            }
        }

        public void Publish<TMessage>(TMessage message) where TMessage : class, ITinyMessage
        {
            List<Action<ITinyMessage>> receivers;
            lock (subscriptionsLock)
            {
                // The match uses the static type TMessage, not the message's runtime type, and a
                // handler registered for a base type or interface also receives derived messages.
                receivers = subscriptions.Where(s => s.Key.IsAssignableFrom(typeof(TMessage))).Select(s => s.Value).ToList();
            }
            foreach (var deliver in receivers)
            {
                deliver(message);
            }
        }
    }
}
