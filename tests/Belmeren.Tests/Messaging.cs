using System;
using System.Reflection;
using Livet.Messaging;

namespace Belmeren.Tests
{
    /// <summary>
    /// Listens to a view model's messenger the way a window's message trigger does (the trigger
    /// itself is WPF, which Mono lacks).
    /// </summary>
    internal static class Messaging
    {
        /// <summary>
        /// Subscribes the receiver; the messenger holds it weakly, so the caller keeps it alive.
        /// </summary>
        public static void Listen(InteractionMessenger messenger, Action<InteractionMessage> receiver)
        {
            typeof(InteractionMessenger)
                .GetMethod("Subscribe", BindingFlags.Instance | BindingFlags.NonPublic)
                .Invoke(messenger, new object[] { receiver });
        }
    }
}
