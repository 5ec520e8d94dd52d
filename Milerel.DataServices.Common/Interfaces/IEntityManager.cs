/*
 * Declares a contract for objects that expose an entity name and model namespace and return API
 * data for an entity GUID.
 */
using Milerel.DataServices.Common.MilerelAPIIntegration;

namespace Milerel.DataServices.Common.Interfaces
{
    public interface IEntityManager    
    {
        string EFModelNamespace { get; }
        string EntityName { get; }

        APIReturnCollection GetData(MilerelApiParams apiParams, object BOC, string entityGUID);
     
    }
}
