/*
 * Declares the order repository contract, adding subcode lookup, child-care capacity,
 * member-associate and split-billing operations to the generated order repository and the
 * controller repository contract. All members except the subcode lookup take a view-model path
 * string plus a context view model and return that same view-model type.
 */
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Community.Order;
using System.Collections.Generic;

namespace Milerel.Web.Repositories.Community.Interfaces
{
    /// <summary>
    /// Any implementation must also meet both base interfaces.
    /// </summary>
    public interface IOrderRepository : Milerel.Web.Repositories.Generated.Interfaces.IOrderRepository, IControllerRepository
    {
        /// <summary>
        /// The only member with no path argument; its inputs arrive as name-to-value pairs.
        /// </summary>
        LookUpTypeViewModelColl GetApplicationSubcodes(Dictionary<string, object> dictionary);
        ProductWithChildCareCapacity GetProductWithChildCareCapacity(string vmpath, ProductWithChildCareCapacity contextData);
        LinkedNonLinkedMemberAssociatesViewModel GetLinkedMemberAssociatesList(string vmPath, LinkedNonLinkedMemberAssociatesViewModel AssociatesContextData);
        /// <summary>
        /// Uses the same model type as the associate-list getters, so a saved result can be handed
        /// straight back to them.
        /// </summary>
        LinkedNonLinkedMemberAssociatesViewModel SaveMemberAssociatesInfo(string vmPath, LinkedNonLinkedMemberAssociatesViewModel AssociatesContextData);
        LinkedNonLinkedMemberAssociatesViewModel GetNonLinkedMemberAssociatesList(string vmPath, LinkedNonLinkedMemberAssociatesViewModel AssociatesContextData);
        LinkedNonLinkedMemberAssociatesViewModel GetNonLinkedAssociatesView(string vmpath, LinkedNonLinkedMemberAssociatesViewModel context);
        SplitBillingOrderInformationVM GetSplitBillingOrderInformation(string vmPath, SplitBillingOrderInformationVM contextData);
        SplitBillingOrderLineInformationVM GetSplitBillingOrderLineInformation(string VmPath, SplitBillingOrderLineInformationVM contextData);

        /// <summary>
        /// Returns the line-level split-billing model, the same type the line-information getter
        /// returns.
        /// </summary>
        SplitBillingOrderLineInformationVM DeleteSplitBilling(string VmPath, SplitBillingOrderLineInformationVM contextData);
    }
}
