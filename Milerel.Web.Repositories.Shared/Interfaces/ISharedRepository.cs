using Milerel.Web.Models.Shared.CustomerAddress;
using Milerel.Web.Models.Shared.CustomerAddress.Context;
using Milerel.Web.Repositories.Shared.InputParamType;
using System.Collections.Generic;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared.ValidationIssues;
using Milerel.API.Core.Validation;
using Milerel.API.Core;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Shared.Persona;
using Milerel.Web.Models.Shared.CustomerCreditCard;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Shared.Shared;
using Milerel.Web.Models.Shared.Favorites;
using Milerel.Web.Models.Shared.CustomerEft;

namespace Milerel.Web.Repositories.Shared.Interfaces
{
    /// <summary>
    /// This is the contract for the shared address, validation issue, persona, payment, batch,
    /// lookup and favorites operations. Implementations must keep these exact parameter orders,
    /// because many adjacent parameters share the same type.
    /// </summary>
    public interface ISharedRepository
    {
        /// <summary>
        /// Most members take vmPath and persistState in front of the context object. vmPath names
        /// where the resulting view model is stored, and persistState controls whether it is kept.
        /// </summary>
        CustomerAddressPlaceHolderInfoVM CreateCustomerAddressPlaceHolder(string vmPath, bool persistState, AddNewCustomerAddressPlaceHolderRequestContext contextData);

        /// <summary>
        /// The add variant takes an AddNewCustomerAddressPlaceHolderRequestContext, while the edit
        /// variant below takes an existing CustomerAddressPlaceHolderInfoVM. Choose the method by
        /// which context you hold.
        /// </summary>
        CustomerAddressPlaceHolderInfoVM GetAddAddressPlaceHolderVM(string vmPath, bool persistState, AddNewCustomerAddressPlaceHolderRequestContext contextData);
        /// <summary>
        /// Unlike the add variant, this takes an existing view model as the context rather than a
        /// request object.
        /// </summary>
        CustomerAddressPlaceHolderInfoVM GetEditAddressPlaceHolderVM(string vmPath, bool persistState, CustomerAddressPlaceHolderInfoVM contextData);
        /// <summary>
        /// The address is identified by masterCustomerId together with subCustomerId and
        /// cusAddressId. The user, organization and unit identifiers and the country code are
        /// passed as separate strings, so their order must match exactly; several adjacent
        /// parameters share the string type and the compiler will not catch a swap.
        /// </summary>
        AddressDetailInfoVM GetAddressDetail(string vmPath, bool persistState, string masterCustomerId, int subCustomerId, string userID, string orgId, string orgUnitId, string countryCode, string cusAddressId, string customerType, ParentConstituentInfoVM parentConst);
        /// <summary>
        /// All filter values travel in a single input object here instead of loose parameters,
        /// unlike the other address lookups.
        /// </summary>
        List<AddressInfoVM> GetConstituentAddresses(GetConstituentAddressesInputType input);
        /// <summary>
        /// defaultAddressType is passed by ref, so the caller's variable may be overwritten while
        /// the list is built. Read it only after the call, and pass a variable whose value you are
        /// willing to lose.
        /// </summary>
        List<LookUpTypeViewModel> GetAllAddressTypes(string userid, string orgId, string orgUnitId, ref string defaultAddressType, string customerType);
        /// <summary>
        /// The result is keyed by string, with one AddressFieldStructDetailVM per key. It depends
        /// on countryCode and customerType as well as on the user and organization values, so a
        /// change of country needs a fresh call.
        /// </summary>
        Dictionary<string, AddressFieldStructDetailVM> GetAddressFieldDetails(string userID, string orgId, string orgUnitId, string countryCode, string customerType);
        /// <summary>
        /// Countries are looked up using only the user and organization values, with no customer
        /// type.
        /// </summary>
        List<LookUpTypeViewModel> GetAllActiveCountries(string userid, string orgId, string orgUnitId);
        /// <summary>
        /// States are requested per countryCode. A list fetched for one country should not be
        /// reused after the country changes.
        /// </summary>
        List<LookUpTypeViewModel> GetAllActiveStates(string userid, string orgId, string orgUnitId, string countryCode);
        /// <summary>
        /// This turns a single API IssueBase into the view-model base type. Callers get back a
        /// BaseIssueViewModel and must cast it themselves if they need a more specific issue type.
        /// </summary>
        BaseIssueViewModel ConvertValidationIssue(IssueBase validationIssue);
        /// <summary>
        /// This copies answers from the view models into an IssuesCollection the caller already
        /// holds, and returns nothing. The caller must create apiValidationIssues before the call
        /// and read it afterwards.
        /// </summary>
        void CopyValidationQuestionAnswersToAPI(IEnumerable<BaseIssueViewModel> validationIssuesViewModels, IssuesCollection apiValidationIssues);
        /// <summary>
        /// This overload reads an IssuesCollection. Its result is meant to be the
        /// respondedIssueKeys argument of AddNonRespondedVIsToVM.
        /// </summary>
        List<string> GetRespondedIssueKeys(IssuesCollection collection);
        /// <summary>
        /// This overload takes a BusinessObjectCollection instead of an IssuesCollection. Both
        /// overloads return the keys as a list of strings, so either result can be passed on to
        /// AddNonRespondedVIsToVM and SaveBusinessObjectCollection.
        /// </summary>
        List<string> GetRespondedIssueKeys(BusinessObjectCollection collection);
        /// <summary>
        /// The respondedIssueKeys argument is the list that GetRespondedIssueKeys produces, and
        /// vmIssues is a list the method receives rather than returns. Any change it makes shows up
        /// in the caller's own list.
        /// </summary>
        void AddNonRespondedVIsToVM(List<BaseIssueViewModel> vmIssues, BusinessObjectCollection collection, List<string> respondedIssueKeys);
        /// <summary>
        /// This is the IssuesCollection counterpart of the overload above, with the same argument
        /// order. Keep the two signatures in step so that callers can switch collection types
        /// without reordering arguments.
        /// </summary>
        void AddNonRespondedVIsToVM(List<BaseIssueViewModel> vmIssues, IssuesCollection validationIssues, List<string> respondedIssueKeys);
        /// <summary>
        /// savedRespondedIssueKeys comes in alongside the collection, so this method depends on
        /// keys gathered earlier. The only outcome the signature reports is the bool result, so
        /// check it rather than assuming the save succeeded.
        /// </summary>
        bool SaveBusinessObjectCollection(BaseSharedViewModel context, BusinessObjectCollection collection, List<string> savedRespondedIssueKeys);
        /// <summary>
        /// personaCode and moduleName narrow which persona models come back. The result is wrapped
        /// in a container rather than returned as a bare list.
        /// </summary>
        PersonaModelContainer GetPersonaModels(string vmPath, bool persistState, string userId, string orgId, string orgUnitId, string personaCode, string moduleName);


        /// <summary>
        /// This method refresh Customer Address place holder and dependent objects on change of country and address type.
        /// </summary>
        /// <param name="vmPath">View model path required to store the output and get it in repository layer.</param>
        /// <param name="persistState">To persist state of viewmodel.</param>
        /// <param name="contextData">Customer address place holder object contamining old and old data.</param>
        /// <returns>Customer address place holder view model containing refreshed data.</returns>
        CustomerAddressPlaceHolderInfoVM RefreshCustomerAddressPlaceHolderInfoVMOnCountryAndAddressTypeChange(string vmPath, bool persistState, CustomerAddressPlaceHolderInfoVM contextData);

        /// <summary>
        /// This method is used to save address and load address chooser again after rendering save result.
        /// Only creating batch is done at control level.
        /// </summary>
        /// <param name="vmPath">View model path required to store the output and get it in repository layer.</param>
        /// <param name="persistState">To persist state of viewmodel.</param>
        /// <param name="contextData">Customer address place holder object contamining old and old data.</param>
        /// <returns>Customer address place holder view model containing refreshed data.</returns>
        CustomerAddressPlaceHolderInfoVM SaveAndLoadChooser(string vmPath, bool persistState, CustomerAddressPlaceHolderInfoVM contextData);

        /// <summary>
        /// This method refreshes address chooser by loading old data and populating customer child component with new data such as bad address.
        /// </summary>
        /// <param name="vmPath">View model path required to store the output and get it in repository layer.</param>
        /// <param name="persistState">To persist state of viewmodel.</param>
        /// <param name="contextData">Customer address place holder object contamining old and old data.</param>
        /// <returns>Customer address place holder view model containing refreshed data.</returns>
        CustomerAddressPlaceHolderInfoVM RefreshAddressWithParentData(string vmPath, bool persistState, CustomerAddressPlaceHolderInfoVM contextData);

       /// <summary>
       /// This method returns the AddressesListViewModel object. This object contains summary of all the address assigned with constituent
       /// </summary>
       ///<param name="vmpath">View model path required to store the output and get it in repository layer.</param>
       ///  <param name="persistState">Boolean value to whether persist the data of retrun viewmodel.</param>
       /// <param name="contextData">ModuleContext contains Masterconstituent Id and subconstituentId and UserId, OrgId and OrgunitId.</param>
       /// <returns>AddressesListViewModel </returns>
        AddressesListViewModel GetAllAddressListingForCustomer(string vmpath, bool persistState, ModuleContext contextData);

        /// <summary>
        /// This method handles changes required when an existing customer address is updated.
        /// </summary>
        /// <param name="vmPath">View model path required to store the output and get it in repository layer.</param>
        /// <param name="persistState">To persist state of viewmodel.</param>
        /// <param name="contextData">Customer address place holder object contamining old and old data.</param>
        /// <returns>Customer address place holder view model containing refreshed data.</returns>
        CustomerAddressPlaceHolderInfoVM UpdateAddress(string vmPath, bool persistState, CustomerAddressPlaceHolderInfoVM contextData);

        /// <summary>
        /// This method handles link to parent address changes when the preferences changes from link to parent to not link to parent. It also handles not link to parent to link to parent changes and maintains fields other than address and country when changes are performed.
        /// </summary>
        /// <param name="vmPath">View model path required to store the output and get it in repository layer.</param>
        /// <param name="persistState">To persist state of viewmodel.</param>
        /// <param name="contextData">Customer address place holder object contamining old and old data.</param>
        /// <returns>Customer address place holder view model containing refreshed data.</returns>
        CustomerAddressPlaceHolderInfoVM LinkToParentAddressChanges(string vmPath, bool persistState, CustomerAddressPlaceHolderInfoVM contextData);


        /// <summary>
        /// Gets  ContituentAddressInfo view model
        /// </summary>
        /// <param name="vmPath">View model path required to store the output and get it in repository layer.</param>
        /// <param name="persistState">Boolean value to whether persist the data of retrun viewmodel.</param>
        /// <param name="contextData">string contains CustomerAddressId and AddressModifiedDate, moduleName</param>
        /// <returns>ConstituentAddressInfoViewModel</returns>
        ConstituentAddressInfoViewModel GetConstituentAddressInfoViewModel(string vmPath, bool persistState, ConstituentAddressInfoViewModel contextData);
        

        /// <summary>
        /// This method handle the operation of marking address as primary.
        /// </summary>
        /// <param name="vmPath">View model path required to store the output and get it in repository layer.</param>
        /// <param name="persistState">Boolean value to whether persist the data of retrun viewmodel.</param>
        /// <param name="contextData">ModuleContext contains string CustomerAddressId and AddressModifiedDate, moduleName</param>
        /// <returns>ConstituentAddressInfoViewModel</returns>
        ConstituentAddressInfoViewModel MarkAddressAsPrimary(string vmPath, bool persistState, ConstituentAddressInfoViewModel contextData);


        /// <summary>
        /// This method handle the operation of marking address as bad.
        /// </summary>
        /// <param name="vmPath">View model path required to store the output and get it in repository layer.</param>
        /// <param name="persistState">Boolean value to whether persist the data of retrun viewmodel.</param>
        /// <param name="contextData">ModuleContext, string contains CustomerAddressId and AddressModifiedDate, moduleName, csroverride</param>
        /// <returns>Constituent Address Info View Model</returns>
        ConstituentAddressInfoViewModel MarkAddressAsBad(string vmPath, bool persistState, ConstituentAddressInfoViewModel contextData);

        /// <summary>
        /// This method handle the operation of deleting address.
        /// </summary>
        /// <param name="vmPath">View model path required to store the output and get it in repository layer.</param>
        /// <param name="persistState">Boolean value to whether persist the data of retrun viewmodel.</param>
        /// <param name="contextData">ModuleContext,string contains CustomerAddressId and AddressModifiedDate, moduleName, csroverride</param>
        /// <returns>ConstituentAddressInfoViewModel</returns>
        ConstituentAddressInfoViewModel DeleteAddress(string vmPath, bool persistState, ConstituentAddressInfoViewModel contextData);

        /// <summary>
        /// This method returns CustomerCreditCardVM based on add or edit
        /// </summary>
        /// <param name="vmPath">Viewmodel path required to store the output and get it in repository layer.</param>
        /// <param name="persistState">Boolean value to whether persist the data of retrun viewmodel.</param>
        /// <param name="contextData">CustomerCreditCardVM contains masterCustomerId, subCustId</param>
        /// <returns>CustomerCreditCardVM</returns>
        CustomerCreditCardVM GetAddOrEditCustomerCreditCardVM(string vmPath, bool persistState, CustomerCreditCardVM contextData);

        /// <summary>
        /// This method returns ReadOnlyCustomerCreditCardVM
        /// </summary>
        /// <param name="vmPath">Viewmodel path required to store the output and get it in repository layer.</param>
        /// <param name="persistState">Boolean value to whether persist the data of retrun viewmodel.</param>
        /// <param name="contextData">CustomerCreditCardVM contains masterCustomerId, subCustId, customerPaymentInfoId</param>
        /// <returns>CustomerCreditCardVM</returns>
        CustomerCreditCardVM GetReadOnlyCustomerCreditCardVM(string vmPath, bool persistState, CustomerCreditCardVM contextData);

        /// <summary>
        /// This method is used to save customer credit card
        /// </summary>
        /// <param name="model">CustomerCreditCardVM contains all info to save customer credit card</param>
        /// <returns>bool</returns>
        bool SaveCustomerCreditCard(CustomerCreditCardVM model);

        /// <summary>
        /// This method deletes a credit card of the customer and returns the list of existing credit cards
        /// </summary>
        /// <param name="vmPath">Viewmodel path required to store the output and get it in repository layer.</param>
        /// <param name="persistState">Boolean value to whether persist the data of retrun viewmodel.</param>
        /// <param name="model">CustomerCreditCardListVM contains constituentId, subCustId, useCase</param>
        /// <returns>CustomerCreditCardListVM</returns>
        CustomerCreditCardListVM DeleteCustomerCreditCard(string vmPath, bool persistState, CustomerCreditCardListVM model);

        /// <summary>
        /// This method returns the list of existing credit cards of the customer
        /// </summary>
        /// <param name="vmPath">Viewmodel path required to store the output and get it in repository layer.</param>
        /// <param name="persistState">Boolean value to whether persist the data of retrun viewmodel.</param>
        /// <param name="contextData">CustomerCreditCardListVM contains constituentId, subCustId, useCase</param>
        /// <returns>CustomerCreditCardListVM</returns>
        CustomerCreditCardListVM GetCustomerCreditCardList(string vmPath, bool persistState, CustomerCreditCardListVM contextData);

        /// <summary>
        /// This method get batch chooser viewmodel.
        /// </summary>
        /// <param name="vmPath">Viewmodel path required to store the output and get it in repository layer.</param>
        /// <param name="persistState">Boolean value to whether persist the data of retrun viewmodel.</param>
        /// <param name="contextData">Batch chooser contains batch container and context.</param>
        /// <returns>BatchChooser</returns>
        BatchChooser GetBatchChooserViewModel(string vmPath, bool persistState, BatchChooser contextData, Dictionary<string, string> formCollection);

        /// <summary>
        /// Unlike its neighbours, this method takes two flags, loadFromDB and saveToDB, instead of
        /// one persistState. Reading stored state and writing the result can therefore be switched
        /// on and off independently, and callers must set both.
        /// </summary>
        GenericLookUpViewModel GetGenericLookUpViewModel(string vmPath, bool loadFromDB, bool saveToDB, GenericLookUpViewModel contextData);

        /// <summary>
        /// This method handles start batch, closes current batch and start new batch.
        /// </summary>
        /// <param name="batch">Batch to be open in csv format along with new batch name and comment</param>
        /// <param name="persistState">Boolean value to whether persist the data of retrun viewmodel.</param>
        /// <param name="context">Batch chooser contains batch container and context.</param>
        /// <returns>BatchChooser View Model</returns>
        BatchChooser OpenBatch(string batch,bool persistState,BatchChooser context);

        /// <summary>
        /// This method handles closes current batch and start new batch.
        /// </summary>
        /// <param name="batch">Batch to be open in csv format along with new batch name and comment</param>
        /// <param name="persistState">Boolean value to whether persist the data of retrun viewmodel.</param>
        /// <param name="context">Batch chooser contains batch container and context.</param>
        /// <returns>BatchChooser View Model</returns>

        BatchChooser CloseAndOpenBatch(string batch, bool persistState, BatchChooser context);

        /// <summary>
        /// This method get Favorites Data to display on Favorites Section.
        /// </summary>
        /// <param name="vmPath">Viewmodel path required to store the output and get it in repository layer.</param>
        /// <param name="persistState">Boolean value to whether persist the data of retrun viewmodel.</param>
        /// <param name="contextData">loagidnInfo contains userid, org id and logid unit.</param>
        /// <returns>Favorites Data</returns>
        FavoritesVM GetFavoriteDetails(string vmPath, bool persistState, FavoritesVM contextData);

        /// <summary>
        /// This method handles move the favorite element order relative to each other.
        /// </summary>
        /// <param name="vmPath">Viewmodel path required to store the output and get it in repository layer.</param>
        /// <param name="persistState">Boolean value to whether persist the data of retrun viewmodel.</param>
        /// <param name="contextData">loagidnInfo contains userid, org id and logid unit.</param>
        /// <param name="upOrDown"> true when move up, otherwise false</param>
        /// <returns>Favorites Data</returns>
        FavoritesVM MoveFavoriteUpOrDown(string vmPath, bool persistState ,FavoritesVM contextData,bool upOrDown);

        /// <summary>
        /// This method is used to delete favorite.
        /// </summary>
        /// <param name="vmPath">Viewmodel path required to store the output and get it in repository layer.</param>
        /// <param name="persistState">Boolean value to whether persist the data of retrun viewmodel.</param>
        /// <param name="contextData">loagidnInfo contains userid, org id and logid unit.</param>
        /// <returns>Favorites Data</returns>
        FavoritesVM DeleteFavorite(string vmPath, bool persistState, FavoritesVM contextData);

        /// <summary>
        /// This method is used to add favorites in the existing favorite list.
        /// </summary>
        /// <param name="vmPath">Viewmodel path required to store the output and get it in repository layer.</param>
        /// <param name="persistState">Boolean value to whether persist the data of retrun viewmodel.</param>
        /// <param name="contextData">loagidnInfo contains userid, org id and logid unit.</param>
        /// <returns>Favorites Data</returns>
        FavoritesVM AddToFavorite(string vmPath, bool persistState, FavoritesVM contextData);

        /// <summary>
        /// To get CustomerEftVM view model in add or edit mode
        /// </summary>
        CustomerEftVM GetAddCustomerEftVM(string vmPath, bool persistState, CustomerEftVM contextData);

        /// <summary>
        /// This method is used to save customer EFT
        /// </summary>
        /// <param name="model">CustomerEftVM contains all info to save customer EFT</param>
        /// <returns>bool</returns>
        bool SaveCustomerEft(CustomerEftVM model);

        /// <summary>
        /// This inspects an IssuesCollection and answers yes or no. It is separate from the
        /// conversion and copy methods above, so callers can decide whether to stop before any of
        /// those run.
        /// </summary>
        bool CheckIfErrorTypeIsPresentInValidationIssues(IssuesCollection apiValidationIssues);
        /// <summary>
        /// This returns a single string built from the user and organization identifiers. Note the
        /// capitalised parameter names, which differ from the other members' casing.
        /// </summary>
        string GetPOSMessage(string UserID, string OrgID, string OrgUnitID);
    }
}
