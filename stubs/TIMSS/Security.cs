// Stand-in for the TIMSS platform library: seat information, the access-token proxy and the
// password hash.
using System;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using TIMSS.Messaging;
using TIMSS.Messaging.Asynchronous;
using TIMSS.Messaging.RemotingContext;

namespace TIMSS.Security.Network
{
    /// <summary>Who and where the client seat is.</summary>
    [Serializable]
    public class SeatInformation
    {
        public long InstanceId { get; set; }
        public string DatabaseName { get; set; }
        public string Login { get; set; }
        public string Password { get; set; }
        public string AssociationName { get; set; }
        public string EnvironmentName { get; set; }
        public string AppTypeName { get; set; }
        public string VersionName { get; set; }
    }

    public static class SeatInformationProviderExtensions
    {
        /// <summary>The password the seat signs in with.</summary>
        public static string GetPassword(this ISeatInformationProvider provider)
        {
            return provider.GetSeatInformation().Password;
        }
    }

    public interface ISeatInformationProvider
    {
        SeatInformation GetSeatInformation();
    }

    public interface IMilerelUserToken
    {
        SeatInformation SeatInformation { get; }
    }

    [Serializable]
    public class MilerelUserToken : IMilerelUserToken
    {
        public MilerelUserToken(SeatInformation seatInformation)
        {
            SeatInformation = seatInformation;
        }

        public SeatInformation SeatInformation { get; private set; }
    }

}

namespace TIMSS.Client.Implementation.Security.Authentication
{
    /// <summary>
    /// Stands between the client and the processor the remoting context held when the proxy was
    /// made: passes every message on to it, and keeps the seat's access token.
    /// </summary>
    /// <summary>The seat information provider of this process, set at start-up.</summary>
    public static class GlobalSeatInformationProviderContainer
    {
        public static TIMSS.Security.Network.ISeatInformationProvider SeatInformationProvider { get; set; }
    }

    /// <summary>
    /// The seat as the settings give it, without asking anyone: section SeatInformation, items
    /// Login, Password, DatabaseName, AssociationName, EnvironmentName, AppTypeName, VersionName
    /// (each item's Value). The one seat object is handed out on every call.
    /// </summary>
    public class ImmediateSeatInformationProvider : TIMSS.Security.Network.ISeatInformationProvider
    {
        private TIMSS.Security.Network.SeatInformation _seat;

        public TIMSS.Security.Network.SeatInformation GetSeatInformation()
        {
            return _seat ?? (_seat = new TIMSS.Security.Network.SeatInformation
            {
                Login = Setting("Login"),
                Password = Setting("Password"),
                DatabaseName = Setting("DatabaseName"),
                AssociationName = Setting("AssociationName"),
                EnvironmentName = Setting("EnvironmentName"),
                AppTypeName = Setting("AppTypeName"),
                VersionName = Setting("VersionName")
            });
        }

        private static string Setting(string item)
        {
            return Convert.ToString(TIMSS.Configuration.Settings.GetValue("SeatInformation", item));
        }
    }

    public class ClientSideAuthenticationProxy : IMessageProcessor, INetworkAccessTokenStorage
    {
        private readonly IMessageProcessor _inner;
        private readonly BaseRemotingContext _context;

        public ClientSideAuthenticationProxy(BaseRemotingContext context)
        {
            _context = context;
            _inner = context.MessageProcessor;
        }

        public IMessage ProcessSync(IMessage message)
        {
            return _inner.ProcessSync(message);
        }

        public void ProcessAsync(IMessage message, TimssAsynchronousResponseHandlerWrapper responseHandler)
        {
            _inner.ProcessAsync(message, responseHandler);
        }

        /// <summary>A token for the seat that the context's seat information provider names.</summary>
        public object GetNetworkAccessToken()
        {
            var provider = _context.Contexts["ISeatInformationProvider"] as TIMSS.Security.Network.ISeatInformationProvider;
            return new TIMSS.Security.Network.MilerelUserToken(provider == null ? null : provider.GetSeatInformation());
        }
    }
}

namespace TIMSS.Security
{
    /// <summary>The user could not be signed in.</summary>
    [Serializable]
    public class InvalidLoginException : Exception
    {
        public InvalidLoginException(string message) : base(message)
        {
        }
    }

    public static class PasswordHashsumCalculationHelper
    {
        /// <summary>The 20-byte SHA-1 of salt, user id and password, as stored in the user's PASSWORD column.</summary>
        public static byte[] CalculatePasswordDatabaseHashsum(string salt, string userId, string password)
        {
            using (SHA1 sha = SHA1.Create())
                return sha.ComputeHash(Encoding.UTF8.GetBytes((salt ?? string.Empty) + (userId ?? string.Empty) + (password ?? string.Empty)));
        }
    }
}
