using Milerel.Web.Common.Infrastructure;
using Unity;
using Unity.Resolution;

namespace Milerel.Web.Common.State.Impl
{
    /// <summary>
    /// The <see cref="IState"/> the container hands out under "State": its Session is the
    /// <see cref="IBocState"/> registered under the configured ProviderType.
    /// </summary>
    public class StateManager : IState
    {
        public StateManager(IBocConfigSection configObj)
        {
            Session = UnityConfig.GetConfiguredContainer().Resolve<IBocState>(configObj.ProviderType, new ParameterOverride("configObj", configObj));
        }

        public IBocState Session { get; private set; }
    }
}
