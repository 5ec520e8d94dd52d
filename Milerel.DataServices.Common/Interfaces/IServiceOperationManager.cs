/*
 * Contract for processing a business entity with access to a state provider.
 */
using Milerel.DataServices.Common.MilerelAPIIntegration;
using Milerel.Persistence;

namespace Milerel.DataServices.Common.Interfaces
{
    public interface IServiceOperationManager
    {
        BusinessEntity DoProcess(IBocStateProvider StateMgr, BusinessEntity o);
    }
}
