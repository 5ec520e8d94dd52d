/*
 * Sets up the client runtime once per process, thread-safely. It registers a configuration folder,
 * runs the setup strategies, builds the remoting context from seat information, pings the server
 * and logs in. It then proves the connection by filling the ApplicationParameters collection. The
 * outcome is kept in a static flag, and SystemWasInitialized also requires
 * Global.BaseRemotingContext to be set.
 */
using System.IO;
using TIMSS.Client.Implementation.Security.Authentication;
using TIMSS.Configuration;
using TIMSS.Enumerations;
using TIMSS.Enumerations.Configuration;
using TIMSS.ExecutionEnvironment;
using TIMSS.Messaging;
using TIMSS.Messaging.Delivery;
using TIMSS.Messaging.RemotingContext;
using System;
using Milerel.DataAccess;
using Milerel.API.Core;
using Milerel.Logging;
using Milerel.API.Core.Validation;
using Milerel.API.Base;
using TIMSS.Server.ResourceStorage.InstallationDatabase;
using TIMSS.Security.Network;
using Milerel.UserManagement;
using TIMSS.Server.ResourceStorage.Ping;

namespace Milerel.API.Base
{
    /// <summary>
    /// Holds only static state, so every caller in the process shares one initialization outcome.
    /// </summary>
    [Serializable]
    public class MilerelInitializer
    {
        /// <summary>
        /// Shared lock object, also exposed through SyncRoot so other code can synchronize on the
        /// same monitor.
        /// </summary>
        static object _val_SyncRoot = new object();
        /// <summary>
        /// Set to true only when the whole start-up sequence ends with a non-empty
        /// ApplicationParameters collection.
        /// </summary>
        static bool _val_SystemWasInitialized = false;
        
        public static bool Initialize(string configPath, ISeatInformationProvider seatInformationProvider)
        {
            // The check is repeated inside the lock so that concurrent first callers run
            // InitializeEnvironment only once. Later callers skip the lock entirely.
            if (!SystemWasInitialized)
            {
                lock(SyncRoot)
                {
                    if (!SystemWasInitialized)
                    {
                        // If InitializeEnvironment throws or returns false, the flag stays false,
                        // and the next call tries the full sequence again.
                        _val_SystemWasInitialized = InitializeEnvironment(seatInformationProvider, configPath);
                    }
                }
            }

            // Returns the raw flag rather than SystemWasInitialized, so a cleared
            // BaseRemotingContext is not reflected here.
            return _val_SystemWasInitialized;
        }

        public static void DumpInfo()
        {
            System.Console.WriteLine("Configuration Information ============================================================");
            // Lists every application context item as name = value on the console, for diagnostics
            // after start-up.
            foreach (TIMSS.Common.ApplicationContextItem itme in Global.App.Context)
            {
                System.Console.WriteLine(itme.Name + " = " + itme.Value.ToString());
            }
            System.Console.WriteLine("End Configuration Information ============================================================");
        }

        private static bool InitializeEnvironment(ISeatInformationProvider seatInformationProvider, string configDir = "")
        {
            // The configuration and environment setup must finish before Authenticate, which
            // relies on Global.App and the message delivery strategy.
            TriggerAllStrategies(configDir);
            return Authenticate(seatInformationProvider);
        }

        private static void TriggerAllStrategies(string configDir = "")
        {
            // An empty directory falls back to the process's current directory.
            if (string.IsNullOrEmpty(configDir))
                configDir = System.Environment.CurrentDirectory;
            // The config folder is the sibling "Config" next to configDir. For example, configDir
            // "/srv/app/bin" resolves to "/srv/app/Config".
            Manager.Instance.AddSource("Config", Path.GetFullPath(System.IO.Path.Combine(configDir, "../Config")), ConfigurationSourceType.File, ConfigurationLayerType.Fixed);

            TIMSSConfigurationSettingsSetupStrategy timssConfigurationSettingsSetupStrategy = new TIMSSConfigurationSettingsSetupStrategy();
            timssConfigurationSettingsSetupStrategy.SetUp();

            SecureAssemblyLoadingUtility.SecureAssemblyLoadingStrategy = new DummyAssemblyLoadingStrategy();

            SetUpEnvironmentUtility.SetUp();
        }

        /// <summary>
        /// Construct the Remoting context of the client before calling one of its remotable methods
        /// </summary>
        private static BaseRemotingContext CreateBaseRemotingContext(ISeatInformationProvider seatInformationProvider)
        {
            ClientInstallationInfoRequest clientInstallationInfoRequest = new ClientInstallationInfoRequest();
            clientInstallationInfoRequest.AssociationName = seatInformationProvider.GetSeatInformation().AssociationName;
            clientInstallationInfoRequest.EnvironmentName = seatInformationProvider.GetSeatInformation().EnvironmentName;
            clientInstallationInfoRequest.AppTypeName = seatInformationProvider.GetSeatInformation().AppTypeName;
            clientInstallationInfoRequest.VersionName = seatInformationProvider.GetSeatInformation().VersionName;

            // The provider is published globally before the synchronous request below is
            // processed.
            GlobalSeatInformationProviderContainer.SeatInformationProvider = seatInformationProvider;
            // The response's InstallationInfo feeds the client context constructed next.
            ClientInstallationInfoResponse clientInstallInfoResponse = (ClientInstallationInfoResponse)GlobalMessageDeliveryStrategyContainer.MessageProcessor.ProcessSync(clientInstallationInfoRequest);
                        
            
            MilerelClientRemotingContextFactory contextFactory = new MilerelClientRemotingContextFactory();
            MilerelClientContext context = contextFactory.ConstructClientRemotingContext(GlobalMessageDeliveryStrategyContainer.MessageProcessor, clientInstallInfoResponse.InstallationInfo, seatInformationProvider, ApplicationName.Milerel);
            return context;
        }

        /// <summary>
        /// By calling ping, it guarantees that the client context (Seat information) has been successfully verified against server's config seat info, therefore establishing the trust between client and server.
        /// </summary>
        private static bool Authenticate(ISeatInformationProvider seatInformationProvider)
        {
            //create the base remoting context containing the client context and install the base remoting context
            //so that it can be used to assist client/server communication when BusinessContext is created later.
            Global.BaseRemotingContext = CreateBaseRemotingContext(seatInformationProvider);

            PingRequestResponse request = new PingRequestResponse();
            // Sent through the current delivery strategy, which Authenticate expects to be
            // synchronous. The cast fails if it is not.
            request = (PingRequestResponse)((ISynchronousMessageProcessor)Global.App.CurrentDeliveryStrategy).ProcessSync(request);

            AuthenticationService.Authenticate(seatInformationProvider.GetSeatInformation().Login, seatInformationProvider.GetPassword(), "");

            //test to be sure it connected
            BusinessObjectCollection boc = Global.GetCollection(new BusinessContext(), NamespaceEnum.ApplicationInfo, "ApplicationParameters");
            // An ApplicationParameters collection is filled under a fresh BusinessContext. Any
            // rows returned count as a working connection, while zero rows report failure.
            boc.Fill(true);
            return (boc.Count > 0);
        }

        public static bool SystemWasInitialized
        {
            get
            {
                // Both the flag and an installed remoting context are required, so this reads
                // false until Authenticate has assigned Global.BaseRemotingContext.
                return (_val_SystemWasInitialized && Global.BaseRemotingContext != null);
            }
        }

        public static object SyncRoot
        {
            get { return _val_SyncRoot; }
        }
    }
}
