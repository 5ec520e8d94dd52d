namespace Milerel.Web.Repositories.Community.Interfaces
{
    using Milerel.Web.Controllers.Core;
    using Milerel.Web.Models.Community.CRM360;

    using Milerel.Web.Models.Generated.CRM360.Contexts;

    /// <summary>
    /// Community extensions added on top of the generated CRM360 repository contract.
    /// </summary>
    public interface ICRM360Repository : Milerel.Web.Repositories.Generated.Interfaces.ICRM360Repository, IControllerRepository
    {
        /// <summary>
        /// Shared address and constituent addition views are built from the given module context.
        /// </summary>
        ConstituentSharedAddressViewModel GetConstituentSharedAddressViewModel(string vmpath, ModuleContext contextData);
        ConstituentAdditionViewModel GetConstituentAdditionViewModel(string vmpath, ModuleContext contextData);

        /// <summary>
        /// Get Purchasing Group View Model
        /// </summary>
        /// <param name="contextData"></param>
        /// <param name="showAll"></param>
        /// <returns></returns>
        PurchasingGroupViewModel GetPurchasingGroupViewModel(ModuleContext contextData, bool showAll);

        /// <summary>
        /// Delete perticular purchasing group
        /// </summary>
        /// <param name="contextData"></param>
        /// <param name="objectID"></param>
        /// <returns></returns>
        PurchasingGroupViewModel DeletePurchasingGroup(ModuleContext contextData, string objectID);

        /// <summary>
        /// Get Purchase Group Family View Model
        /// </summary>
        /// <param name="contextData"></param>
        /// <param name="objectID"></param>
        /// <param name="activeOnly"></param>
        /// <returns></returns>
        PurchaseGroupFamilyViewModel GetPurchaseGroupFamilyViewModel(ModuleContext contextData, string objectID, bool activeOnly);

        /// <summary>
        /// Adds family members to the purchase group held in the given model.
        /// </summary>
        PurchaseGroupFamilyViewModel PurchaseGroupAddFamiliy(PurchaseGroupFamilyViewModel contextData);

        AddToPurchasingGroupListVM SavePurchasingGroup(AddToPurchasingGroupListVM contextData);
        
        /// <summary>
        /// SaveCollection decides whether the collection is written as well as the view model.
        /// </summary>
        ConstituentAdditionViewModel SaveSharedAddressConstituent(string vmpath, ConstituentAdditionViewModel context, bool SaveCollection);
        SummaryFamilyViewModel GetSummaryFamilyViewModel(string vmPath, bool persistState, ModuleContext contextData);
        SummaryAssociatesViewModel GetSummaryAssociatesViewModel(string vmPath, bool persistState, ModuleContext contextData);
        /// <summary>
        /// Delete Customer Credit Card
        /// </summary>
        /// <param name="contextData">MasterCustomerId, SubCustomerId, UserId, OrgId, OrgUnitId, EditCC details</param>
        /// <param name="objectID">CreditCard object</param>
        /// <returns>MasterCustomerId, SubCustomerId, UserId, OrgId, OrgUnitId, EditCC details</returns>
        bool DeleteCustomerCreditCard(ModuleContext contextData, string objectID);

        AddToPurchasingGroupListVM GetAddToPurchasingGroups(string vmPath, AddToPurchasingGroupListVM contextData);
        /// <summary>
        /// Removes or updates the customer's default bill-to, and refreshes the bill-to chooser
        /// view models.
        /// </summary>
        void RemoveDefaultBillTo(ModuleContext contextData);
        void UpdateDefaultBillTo(ChooseDefaultBillToViewModel viewModel);
        void UpdateChooserVMs(string vmPath, BillToChooserViewModel viewModel);
    }
}
