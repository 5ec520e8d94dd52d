// Stand-in for the TIMSS platform library: the messaging between the client API and the
// application server. Messages are plain data; a processor (IMessageProcessor) does the server's
// work for each request message and hands back its response message.
using System;
using System.Collections.Generic;

namespace TIMSS.Messaging
{
    public interface IMessage
    {
    }

    /// <summary>Base of every request and response message.</summary>
    [Serializable]
    public abstract class Message : IMessage
    {
    }

    public interface ISynchronousMessageProcessor
    {
        IMessage ProcessSync(IMessage message);
    }

    public interface IAsynchronousMessageProcessor
    {
        void ProcessAsync(IMessage message, TIMSS.Messaging.Asynchronous.TimssAsynchronousResponseHandlerWrapper responseHandler);
    }

    /// <summary>Something that a response came from.</summary>
    public interface IMessageProvider
    {
    }

    public interface IMessageProcessor : ISynchronousMessageProcessor, IAsynchronousMessageProcessor, IMessageProvider
    {
    }
}

namespace TIMSS.Messaging.Asynchronous
{
    public delegate void TimssAsynchronousResponseHandler(TIMSS.Messaging.IMessage message, TIMSS.Messaging.IMessageProvider responseProvider);

    /// <summary>Carries the callback that receives an asynchronous request's response.</summary>
    [Serializable]
    public class TimssAsynchronousResponseHandlerWrapper
    {
        public TimssAsynchronousResponseHandlerWrapper(TimssAsynchronousResponseHandler handler)
        {
            Handler = handler;
        }

        public TimssAsynchronousResponseHandler Handler { get; private set; }

        public void HandleResponse(TIMSS.Messaging.IMessage message, TIMSS.Messaging.IMessageProvider responseProvider)
        {
            Handler(message, responseProvider);
        }
    }
}

namespace TIMSS.Messaging.Authentication
{
    /// <summary>A message that travels with the sender's network access token.</summary>
    [Serializable]
    public abstract class MessageWithAccessToken : TIMSS.Messaging.Message
    {
        public object AccessToken { get; set; }
    }
}

namespace TIMSS.Messaging.RemotingContext
{
    /// <summary>Holds the network access token of the signed-in seat.</summary>
    public interface INetworkAccessTokenStorage
    {
        object GetNetworkAccessToken();
    }

    /// <summary>The client's connection to the application server: its processor and named context values.</summary>
    [Serializable]
    public class BaseRemotingContext
    {
        private readonly Dictionary<string, object> _contexts = new Dictionary<string, object>();

        public TIMSS.Messaging.IMessageProcessor MessageProcessor { get; set; }

        public INetworkAccessTokenStorage NetworkAccessTokenStorage { get; set; }

        /// <summary>Named values; an unknown name reads as null.</summary>
        public ContextValues Contexts
        {
            get { return new ContextValues(_contexts); }
        }

        public class ContextValues
        {
            private readonly Dictionary<string, object> _values;

            internal ContextValues(Dictionary<string, object> values)
            {
                _values = values;
            }

            public object this[string name]
            {
                get
                {
                    object value;
                    return _values.TryGetValue(name, out value) ? value : null;
                }
                set { _values[name] = value; }
            }
        }
    }

    [Serializable]
    public class ApplicationContextNotFoundException : Exception
    {
        public ApplicationContextNotFoundException() : base("No application context is set up for this session.")
        {
        }
    }
}

namespace TIMSS.Messaging.Delivery
{
    /// <summary>
    /// The delivery strategy of this process: the message processor whose type the setting
    /// Remoting.MessageProcessor names (assembly-qualified), made on first use.
    /// </summary>
    public static class GlobalMessageDeliveryStrategyContainer
    {
        private static readonly object _syncRoot = new object();
        private static TIMSS.Messaging.IMessageProcessor _messageProcessor;

        public static TIMSS.Messaging.IMessageProcessor MessageProcessor
        {
            get
            {
                lock (_syncRoot)
                {
                    if (_messageProcessor == null)
                    {
                        string typeName = Convert.ToString(TIMSS.Configuration.Settings.GetValue("Remoting", "MessageProcessor"));
                        Type type = string.IsNullOrEmpty(typeName) ? null : Type.GetType(typeName, true);
                        if (type == null)
                            throw new TIMSS.ApplicationSettings.InvalidConfigurationException("The setting Remoting.MessageProcessor names no message processor type.");
                        _messageProcessor = (TIMSS.Messaging.IMessageProcessor)Activator.CreateInstance(type);
                    }
                    return _messageProcessor;
                }
            }
        }
    }
}
