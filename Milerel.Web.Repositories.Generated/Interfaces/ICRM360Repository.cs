/*
 * Declares the CRM360 operations that a controller repository must supply. These cover loading
 * view models for constituents, their names, addresses, contact information and contact tracking,
 * saving or preserving edited view models, and lookup lists such as prefixes, suffixes, countries
 * and delivery methods. Most loaders take a vmPath, a persistState flag and a ModuleContext. Save,
 * preserve and change-handling members usually take only vmPath and the view model. Several
 * lookups also hand back a default value through an out parameter, and a few list loaders take a
 * loadMore argument.
 */
using System.Collections.Generic;

using Milerel.Web.Models.Generated.CRM360;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using Milerel.Web.Models.Shared.Search;
using Milerel.Web.Repositories.Generated.InputParamType;
using Milerel.Web.Models.Shared.CustomerAddress;
namespace Milerel.Web.Repositories.Generated.Interfaces
{
    public interface ICRM360Repository : Controllers.Core.IControllerRepository
    {
        /// <summary>
        /// loadMore defaults to null, so callers may leave it out. Unlike most loaders here, this
        /// one takes the HomeViewModel itself as context rather than a ModuleContext.
        /// </summary>
        HomeViewModel GetHomeViewModel(string vmPath, bool persistState, HomeViewModel contextData, string loadMore = null);
        /// <summary>
        /// Takes no context at all, only vmPath and persistState.
        /// </summary>
        BaseSearchVM GetSearchBoxViewModel(string vmPath, bool persistState);
        DetailViewModel GetDetailViewModel(string vmPath, bool persistState, ModuleContext contextData);
        /// <summary>
        /// Has the same parameters and return type as GetConstituentSummaryViewModel, so only the
        /// name separates them and callers choose by name which one runs.
        /// </summary>
        ConstituentSummaryViewModel RefreshSummaryAndGetSummaryViewModel(string vmPath,
            bool persistState, ModuleContext contextData);
        ConstituentSummaryViewModel GetConstituentSummaryViewModel(
            string vmPath, bool persistState, ModuleContext contextData);
        ConstituentNameInfoViewModel GetConstituentNameInfoViewModel(string vmPath, bool persistState, ModuleContext contextData);
        ConstituentInvolvementViewModel GetConstituentInvolvementViewModel(string vmPath, bool persistState, ModuleContext contextData);
        ConstituentProfileInfoViewModel GetConstituentProfileInfoViewModel(string vmPath, bool persistState, ModuleContext contextData);
        SummaryInvolvementViewModel GetSummaryInvolvementViewModel(string vmPath, bool persistState, ModuleContext contextData);
        SummaryOverviewViewModel GetSummaryOverviewViewModel(string vmPath, bool persistState, ModuleContext contextData);
        ConstituentCreationViewModel GetConstituentCreationViewModel(string vmPath, bool persistState, ModuleContext contextData);
        SpeakingEngagementsViewModel GetSpeakingEngagementViewModel(string vmPath, bool persistState, ModuleContext contextData);

        /// <summary>
        /// Here loadMore is a required string, unlike the optional one on GetHomeViewModel.
        /// </summary>
        OrdersAndDonationsViewModel GetOrdersAndDonationsViewModel(string vmPath,
            bool persistState, OrdersAndDonationsViewModel contextData, string loadMore);

        /// <summary>
        /// Takes no persistState. It identifies the order by a ViewModelGuid, an order number
        /// string and a decimal line number instead of a context object.
        /// </summary>
        OrderModel GetOrderModel(string vmPath, string ViewModelGuid, string OrderNumber, decimal OrderLineNumber);

        /// <summary>
        /// Takes a ConstituentCommunicationInfoRequestContext instead of the ModuleContext its
        /// neighbours use.
        /// </summary>
        ConstituentCommunicationViewModel GetConstituentCommunicationViewModel(
            string vmPath, bool persistState, ConstituentCommunicationInfoRequestContext contextData);
        IndividualNameInfoMainViewModel GetIndividualNameInfoMainViewModel(
                string vmPath, bool persistState, ModuleContext contextData);
        IndividualNameInfoViewModel GetIndividualNameInfoViewModel(string vmPath, bool persistState, ModuleContext contextData);
        /// <summary>Saves the edited name of the individual; the messages of a failed save come back.</summary>
        List<string> SaveIndividualNameInfo(string vmPath, ModuleContext contextData, IndividualNameInfoViewModel viewModel);
        CompanyNameInfoViewModel GetCompanyNameInfoViewModel(string vmPath, bool persistState, ModuleContext contextData);

        /// <summary>
        /// Returns a List of view models rather than a single one, as the salutation loader below
        /// also does.
        /// </summary>
        List<ConstituentAliasViewModel> GetConstituentAliasViewModels(string vmPath, bool persistState, ModuleContext contextData);

        List<ConstituentSalutationViewModel> GetConstituentSalutationViewModels(
            string vmPath, bool persistState, ModuleContext contextData);

        /// <summary>
        /// Besides the prefix list, hands back a default through the out parameter, which C#
        /// requires the implementation to assign before it returns.
        /// </summary>
        List<Models.Core.LookUpTypeViewModel> GetPrefixes(
            string vmPath, bool persistState, ModuleContext contextData, out string defaultPrefix);

        /// <summary>
        /// Follows the same out-parameter pattern as GetPrefixes and returns the default suffix
        /// separately from the list.
        /// </summary>
        List<Models.Core.LookUpTypeViewModel> GetSuffixes(
            string vmPath, bool persistState, ModuleContext contextData, out string defaultSuffix);

        ContactTrackingActivityMainViewModel GetContactTrackingActivityViewModels(
            string vmPath, bool persistState, ModuleContext contextData);

        /// <summary>
        /// Takes one BaseRepositoryInputParamType instead of vmPath, persistState and a context.
        /// </summary>
        List<Models.Core.LookUpTypeViewModel> GetActiveCountryAndPhoneStructureCodes(
            Controllers.Core.BaseRepositoryInputParamType input);

        /// <summary>
        /// One of two GetFormattedPhoneStructStr overloads. This one takes a
        /// GetFormattedPhoneStructStrInputType, and the other takes vmPath and a
        /// PhoneStructureContext.
        /// </summary>
        string GetFormattedPhoneStructStr(GetFormattedPhoneStructStrInputType input);

        /// <summary>
        /// Here loadMore is a bool, while the list and thread model members below take it as a
        /// string.
        /// </summary>
        ConstituentContactTrackingListViewModel GetConstituentContactTrackingListViewModel(
            string vmPath, bool persistState, ConstituentContactTrackingListViewModel contextData, bool loadMore);
        /// <summary>
        /// Takes no persistState, and the list model passed in is also the type returned.
        /// </summary>
        ConstituentContactTrackingList GetConstituentContactTrackingListModel(
            string vmPath,ConstituentContactTrackingList  context, string loadMore);
        ConstituentContactTrackingThread GetConstituentContactTrackingThreadModel(
            string vmPath, ConstituentContactTrackingThread context, string loadMore);

        #region MarkAsCompleted_DeleteContactTracking

        /// <summary>
        /// Both contact tracking actions identify the record by an int ContactTrackingID and return
        /// a long. Only the delete also takes vmPath.
        /// </summary>
        long MarkConstituentContactTrackingAsComplete(ModuleContext contextData, int ContactTrackingID);

        long DeleteConstituentContactTracking(ModuleContext contextData, int ContactTrackingID, string vmPath);

        #endregion

        #region ConstituentCreateOrEditContactTrackingViewModel
                    
        /// <summary>
        /// Takes and returns the same view model type, as do the add, edit, save and follow-up
        /// members that share it.
        /// </summary>
        ConstituentCreateOrEditContactTrackingViewModel UpdateContactTrackingVMAndAPIObj(
            string vmPath, bool persistState,ConstituentCreateOrEditContactTrackingViewModel contextData);

        ConstituentCreateOrEditContactTrackingViewModel GetAddConstituentCreateOrEditContactTrackingViewModel(
            string vmPath, bool persistState, ConstituentCreateOrEditContactTrackingViewModel contextData);

        ConstituentCreateOrEditContactTrackingViewModel GetEditConstituentCreateOrEditContactTrackingViewModel(
            string vmPath, bool persistState, ConstituentCreateOrEditContactTrackingViewModel contextData);

        ConstituentCreateOrEditContactTrackingViewModel SaveConstituentCreateOrEditContactTrackingViewModel(
            string vmPath, bool persistState, ConstituentCreateOrEditContactTrackingViewModel contextData);
        /// <summary>
        /// Returns a string from a ModuleContext and a staff user id, with no vmPath.
        /// </summary>
        string GetStaffEmail(ModuleContext contextData, string staffUserId);
        /// <summary>
        /// Takes an extra commType string in addition to the usual three arguments.
        /// </summary>
        List<Models.Core.LookUpTypeViewModel> GetCommunicationLocations(
            string vmPath, bool persistState, ModuleContext contextData, string commType);

        /// <summary>
        /// Another lookup that returns its default, here a class, through an out parameter.
        /// </summary>
        List<Models.Core.LookUpTypeViewModel> GetConstituentClasses(
            string vmPath, bool persistState, ModuleContext contextData, out string defaultClass);

        /// <summary>
        /// Get list of Countries
        /// </summary>
        /// <param name="context"></param>
        /// <returns></returns>
        List<Models.Core.LookUpTypeViewModel> GetActiveCountries(
           string vmPath, bool persistState, ModuleContext context);

        /// <summary>
        /// The second GetFormattedPhoneStructStr overload, told apart from the earlier one by its
        /// vmPath and PhoneStructureContext parameters.
        /// </summary>
        string GetFormattedPhoneStructStr(string vmPath, PhoneStructureContext context);

        /// <summary>
        /// Returns a single string rather than a lookup list, as GetDefaultWorkLocation below also
        /// does.
        /// </summary>
        string GetDefaultCountry(string vmPath, bool persistState, ModuleContext context);

        string GetDefaultWorkLocation(string vmPath, bool persistState, ModuleContext context);

        /// <summary>
        /// Takes no ModuleContext or persistState. The edited view model goes in and one of the
        /// same type comes back.
        /// </summary>
        IndividualContactInformationViewModel SaveIndividualContactInformation(string vmPath, IndividualContactInformationViewModel viewModel);

        IndividualContactInformationViewModel GetIndividualContactInformationViewModel(string vmPath, bool persistState, ModuleContext context);

        IndividualNameAndAddressViewModel GetIndividualNameAndAddressViewModel(string vmPath, bool persistState, ModuleContext contextData);

        /// <summary>
        /// Returns nothing, so the caller gets no result back. The contact information variant
        /// below has the same shape.
        /// </summary>
        void PreserveIndividualNameAndAddressViewModel(
            string vmPath,
            IndividualNameAndAddressViewModel viewModel);

        void PreserveIndividualContactInformationViewModel(string vmPath, IndividualContactInformationViewModel viewModel);

        /// <summary>
        /// Returns a CustomerAddressPlaceHolderInfoVM from the shared CustomerAddress models
        /// namespace rather than a CRM360 type.
        /// </summary>
        CustomerAddressPlaceHolderInfoVM GetCustomerAddressPlaceHolder(string vmPath, bool persistState, ModuleContext context);

        /// <summary>
        /// The individual form of this update. The company form below takes and returns its own
        /// name and address view model in the same way.
        /// </summary>
        IndividualNameAndAddressViewModel UpdateIndividualNameAndAddressViewModelWithParentConstituent(string vmPath,
           IndividualNameAndAddressViewModel context);

        #region CompanyNameAndAddressViewModel

        CompanyNameAndAddressViewModel UpdateCompanyNameAndAddressViewModelWithParentConstituent(string vmPath,
           CompanyNameAndAddressViewModel context);
        #endregion

        /// <summary>
        /// Returns a GenericLookUpViewModel from Common.Models instead of the individual view model
        /// it receives.
        /// </summary>
        Common.Models.GenericLookUpViewModel PreserveIndividialConstituentAndRedirectToParentSearch(
          string vmPath, IndividualNameAndAddressViewModel viewModel);

        /// <summary>
        /// Overloaded on the view model type: this form takes the individual name and address view
        /// model and the next takes the company one. Here the path parameter is named vnPath.
        /// </summary>
        AddressesListViewModel GetAddressDetails(string vnPath, IndividualNameAndAddressViewModel searchContext);

        AddressesListViewModel GetAddressDetails(string vnPath, CompanyNameAndAddressViewModel searchContext);

        /// <summary>
        /// Returns raw file content as a byte array, selected by file name and a customer activity
        /// id, with no vmPath.
        /// </summary>
        byte[] DownloadFile(string fileName, string customerActivityId);

        ConstituentCreateOrEditContactTrackingViewModel CreateFollowUpContactTracking(
            string vmPath, bool persistState, ConstituentCreateOrEditContactTrackingViewModel contextData);

        CompanyNameAndAddressViewModel GetCompanyNameAndAddressViewModel(
           string vmPath, bool persistState, ModuleContext context);

        /// <summary>
        /// Returns a default credential through an out parameter, the same pattern as GetPrefixes
        /// and GetSuffixes.
        /// </summary>
        List<Models.Core.LookUpTypeViewModel> GetCredentials(
            string vmPath, bool persistState, ModuleContext context, out string defaultCredential);

        /// <summary>
        /// Counterpart of PreserveIndividialConstituentAndRedirectToParentSearch that takes the
        /// general ConstituentNameAndAddressViewModel.
        /// </summary>
        Common.Models.GenericLookUpViewModel PreserveConstituentAndRedirectToParentSearch(
           string vmPath, ConstituentNameAndAddressViewModel viewModel);

        /// <summary>
        /// The read-only view model is both the context passed in and the type returned.
        /// </summary>
        ConstituentReadOnlyViewContactTrackingViewModel GetReadOnlyConstituentContactTrackingViewModel(string vmPath, bool persistState, ConstituentReadOnlyViewContactTrackingViewModel contextData);

        ConstituentNameAndAddressViewModel SaveConstituentNameAndAddressViewModel(string vmPath, ConstituentNameAndAddressViewModel viewModel);

        #region Individual or Company Constituent On Address Type Change

        /// <summary>
        /// Company and individual variants of the address type change handler. Each returns the
        /// same view model type it was given.
        /// </summary>
        CompanyNameAndAddressViewModel UpdateCompanyConstituentOnAddressTypeChange(
          string vmPath, CompanyNameAndAddressViewModel viewModel);

        IndividualNameAndAddressViewModel UpdateIndividualConstituentOnAddressTypeChange(
           string vmPath, IndividualNameAndAddressViewModel viewModel);

        #endregion


        #region Individual or Company Constituent On Address Country Change

        /// <summary>
        /// The same company and individual pairing as the address type handlers, here for a country
        /// change.
        /// </summary>
        CompanyNameAndAddressViewModel UpdateCompanyConstituentOnAddressCountryChange(
          string vmPath, CompanyNameAndAddressViewModel viewModel);

        IndividualNameAndAddressViewModel UpdateIndividualConstituentOnAddressCountryChange(
           string vmPath, IndividualNameAndAddressViewModel viewModel);

        #endregion


        #region IndividualParentAddressLinkChange

        /// <summary>
        /// Individual and company parent address link handlers share one shape: vmPath plus the
        /// view model, returning the same type.
        /// </summary>
        IndividualNameAndAddressViewModel IndividualParentAddressLinkChanged(string vmPath, IndividualNameAndAddressViewModel viewModel);

        #endregion

        #region CompanyParentAddressLinkChange
        CompanyNameAndAddressViewModel CompanyParentAddressLinkChanged(string vmPath, CompanyNameAndAddressViewModel viewModel);
        #endregion

        /// <summary>
        /// Takes only a ConstituentOptinViewModel, with no vmPath or persistState.
        /// </summary>
        List<Models.Core.LookUpTypeViewModel> GetDeliveryMethods( ConstituentOptinViewModel viewModel);

        /// <summary>
        /// Takes only a ModuleContext, with no vmPath or persistState.
        /// </summary>
        BillToViewModel GetBillToCustomer(ModuleContext viewModel);
        /// <summary>
        /// Both arguments are strings and the result is a string, with no context object.
        /// </summary>
        string GetInvoiceACKURL(string SelectedOrderLine, string InvoiceAckFormat);
        #endregion
    }
}
