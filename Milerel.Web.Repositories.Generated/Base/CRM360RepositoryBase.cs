/*
 * Handles the create-constituent screen for individual ("I") and company customers by merging each
 * posted view model with a copy kept in session. Session holds two entries per screen: the full
 * view model under the view-model GUID, and the API customer collection under GUID + "_APIObj".
 * Both are read on every save and removed after a successful save or when the user picks an
 * existing duplicate customer. Saving copies screen values into the first customer and its first
 * address, may link that address to a parent constituent, passes the UI's validation answers to
 * the API and saves. The other methods refresh the session copy before parent search, after an
 * address type change and after a country change.
 */
using Milerel.API.Core;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.Logging;
using Milerel.Web.Common;
using Milerel.Web.Common.Models;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Generated.CRM360;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Shared.ValidationIssues;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.Repositories.Shared.Interfaces;
using Milerel.Web.UI.Action;
using System;
using System.Collections.Generic;
using System.Linq;
using Utils = Milerel.Web.Common.Utils;

namespace Milerel.Web.Repositories.Generated.Base
{
    public partial class CRM360Repository : BaseControllerRepository, ICRM360Repository
    {
		public ConstituentNameAndAddressViewModel SaveConstituentNameAndAddressViewModel(string vmPath, ConstituentNameAndAddressViewModel viewModel)
		{
		    try
		    {
		        var vmGuid = viewModel.ViewModelGuid;
		        Customers customerCollection = null;
		        if (viewModel.CustomerType == "I")
		        {
		            // Only "I" selects the individual collection; every other customer type, "C"
		            // or not, reads the company collection.
		            customerCollection = State.Session.Get<IndividualCustomers>(vmGuid + "_APIObj");
		        }
		        else
		        {
		            customerCollection = State.Session.Get<CompanyCustomers>(vmGuid + "_APIObj");
		        }
		        // Only a duplicate-customer issue the user marked as "use existing customer"
		        // counts; other duplicate issues fall through to a normal save.
		        var duplicateCustIssue = viewModel.Issues.FirstOrDefault(x => x is DuplicateCustomerIssueViewModel && (x as DuplicateCustomerIssueViewModel).UseExistingCustomer);
		        if (duplicateCustIssue != null)
		        {
		            var custToUse = duplicateCustIssue as DuplicateCustomerIssueViewModel;
		            viewModel.MasterCustomerId = custToUse.MasterCustomerId;
		            // A non-numeric SubCustomerId makes int.Parse throw, and the catch at the end
		            // turns that into a Failure result.
		            viewModel.SubCustomerId = int.Parse(custToUse.SubCustomerId);
		            //remove issue
		            viewModel.Issues.Clear();
		            //remove from the session
		            State.Session.Remove(vmGuid);
		            State.Session.Remove(vmGuid + "_APIObj");

		            // Nothing is saved on this path: the caller is sent to the existing customer's
		            // portal and both session entries are already gone.
		            viewModel.ResultType = ResultType.CustomerRedirectToPortal;
		            return viewModel;
		        }

		        // The session copy keeps fields the current post may not carry. CopyValues runs
		        // between the posted model and that copy, and the copy then replaces the posted
		        // model, keeping the posted GUID and issue list.
		        if (viewModel.CustomerType == "I")
		        {
		            var parentConstituent = State.Session.Get<IndividualNameAndAddressViewModel>(vmGuid);
		            if (parentConstituent != null)
		            {
		                (viewModel as IndividualNameAndAddressViewModel).CopyValues(parentConstituent);
						// Semicolon-separated credentials become comma-separated, so "MD;PhD"
						// becomes "MD,PhD"; null or empty credentials are left alone.
						if(!String.IsNullOrEmpty(parentConstituent.Credentials))
						parentConstituent.Credentials=parentConstituent.Credentials.Replace(";", ",");
						parentConstituent.ViewModelGuid = viewModel.ViewModelGuid;
		                parentConstituent.Issues = viewModel.Issues;
		                viewModel = parentConstituent;
		            }
		        }
		        else if (viewModel.CustomerType == "C")
		        {
		            var parentConstituent = State.Session.Get<CompanyNameAndAddressViewModel>(vmGuid);
		            if (parentConstituent != null)
		            {
		                (viewModel as CompanyNameAndAddressViewModel).CopyValues(parentConstituent);
						parentConstituent.ViewModelGuid = viewModel.ViewModelGuid;
		                parentConstituent.Issues = viewModel.Issues;
		                viewModel = parentConstituent;
		            }
		        }


		        // Without an API collection in session nothing is saved, and the merged view model
		        // is returned with its result type unchanged.
		        if (customerCollection != null)
		        {
		            Customer cust = null;
		            if (viewModel.CustomerType == "I")
		            {
		                // Only the first customer in the collection is used; the as-cast gives
		                // null if that element is not of the expected type.
		                cust = customerCollection[0] as IndividualCustomer;
		            }
		            else if (viewModel.CustomerType == "C")
		            {
		                cust = customerCollection[0] as CompanyCustomer;
		            }
		            viewModel.MasterCustomerId = viewModel.ConstituentID;
		            viewModel.ConstituentName = cust.LastFirstName;
		            cust.RecordType = viewModel.CustomerType;

		            //populate the customer object business object
		            viewModel.UpdateBusinessObject(cust);

		            CustomerAddressDetail addressDetail = null;
		            // The first address detail is reused when present; otherwise the customer
		            // creates a default address to fill.
		            if (cust.AddressDetails[0] != null)
		            {
		                addressDetail = cust.AddressDetails[0];
		            }
		            else
		            {
		                addressDetail = cust.CreateDefaultAddress();
		            }
		            // The parameter must equal "Y", ignoring case; a missing parameter gives null
		            // and does not match. The parameter lookup uses the view model's user and org,
		            // but the branch comes from the logged-in user's persona security record.
		            if (string.Equals(DRATATIXCachedApplicationParameter.GetCachedData(new BusinessContext(viewModel.UserID, viewModel.ORGID, viewModel.ORGUNITID), viewModel.ORGID, viewModel.ORGUNITID, "USR", "USR_Y_DEFAULT_BRANCH_FROM_USER_CL_CRM360")?.ParameterValue, "Y", StringComparison.InvariantCultureIgnoreCase))
		                cust.DRATATIXIssuingBranch = CachedDRATATIXPersonaSecurityUser.GetCachedData(new BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId), Utils.LoggedInUserId).DRATATIXBranchCode;

		            //save the CustomerAddressID for later use
		            long addressID = addressDetail.CustomerAddressId;
		            // The session key for the blank-address linking flag is the address UniqueKey
		            // up to its last '|', so "A|B|C" gives "A|B". A key with no '|' makes
		            // Substring throw, and the catch below reports that error.
		            string customerAddressCollForBlankAddress = addressDetail.UniqueKey.Substring(0, addressDetail.UniqueKey.LastIndexOf("|"));

		            //continue to update the customer's address detail object
		            viewModel.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressDetail.UpdateBusinessObject(addressDetail);
		            // Bill-to and ship-to are forced to true before being copied, so the saved
		            // address is flagged for both whatever the screen posted.
		            viewModel.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM.BillTo = true;
		            viewModel.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM.ShipTo = true;
		            // GetValueOrDefault turns an unset nullable flag into false.
		            addressDetail.ShipToFlag = viewModel.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM.ShipTo.GetValueOrDefault();
                    addressDetail.BillToFlag = viewModel.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM.BillTo.GetValueOrDefault();

                    // This copy runs after the bill-to and ship-to flags are set, so any values it
                    // writes to those fields take effect.
                    viewModel.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM.UpdateBusinessObject(addressDetail);
		            // Directory, web/mobile directory and confidential flags are set after the
		            // validate-address copy, so these lines decide the final values; unset
		            // nullable flags become false.
		            addressDetail.DirectoryFlag = viewModel.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM.IncludeInPrintDirectory.GetValueOrDefault();
		            addressDetail.WebMobileDirectory = viewModel.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM.IncludeWebMobileDirectory.GetValueOrDefault();
		            addressDetail.ConfidentialFlag = viewModel.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM.IsConfidential.GetValueOrDefault();

		            

		            // The flag is only ever set to true here, never cleared.
		            if (viewModel.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.CreateEmployeeEmployerRel.GetValueOrDefault())
		            {
		                addressDetail.CreateRelationshipFlag = true;
		            }

		            // A parent constituent ID ties the address to that company's master customer,
		            // with sub-customer fixed at 0.
		            if (!string.IsNullOrEmpty(viewModel.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.ParentConstituentMSID))
		            {
		                addressDetail.CompanyMasterCustomer = viewModel.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.ParentConstituentMSID;
		                addressDetail.CompanySubCustomer = 0;
		            }

		            // When the address is linked to the parent's addresses, DisableFields and
		            // EnableFields are both set to true.
		            if (viewModel.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.LinkCustToParentAddrs.GetValueOrDefault())
		            {
		                viewModel.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.DisableFields = true;
		                viewModel.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.EnableFields = true;
		                viewModel.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM.EnableFields = true;
		                // The "Y" flag stored under the UniqueKey prefix makes LinkAddress run
		                // only once per address collection across repeated save attempts. The flag
		                // is removed only after a successful save.
		                string blankAddressLinking = State.Session.Get<string>(customerAddressCollForBlankAddress);
		                if (blankAddressLinking != "Y")
		                {
		                    addressDetail.CompanyMasterCustomer = viewModel.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.ParentConstituentMSID;
		                    addressDetail.CompanySubCustomer = 0;
		                    addressDetail.LinkAddress(viewModel.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.ParentConstituentMSID, 0,
		                        viewModel.CustomerType,
		                        viewModel.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.ParentConstituentName,
		                        viewModel.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressDetail.AddressStatus,
		                        viewModel.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressDetail.CusAddressID);
		                    // The address type comes from the posted address model, not from the
		                    // linked parent address.
		                    addressDetail.AddressTypeCode = viewModel.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressDetail.AddressTypeCode;
		                    State.Session.Set<string>(customerAddressCollForBlankAddress, "Y");
		                }
		            }
		            else
		            {
		                // Restores the CustomerAddressId captured before the screen values were
		                // copied in, so an unlinked address keeps its original ID.
		                addressDetail.CustomerAddressId = addressID;
		                viewModel.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.DisableFields = false;
		                viewModel.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.EnableFields = false;
		                viewModel.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM.EnableFields = false;
		            }

		            // copy the validation issues coming from UI
		            sharedRepository.CopyValidationQuestionAnswersToAPI(viewModel.Issues, customerCollection.ValidationIssues);
		            // Issues are cleared after their answers reach the API, so the returned model
		            // carries only the issues produced by this save.
		            viewModel.Issues.Clear();

		            //save the constituent
		            if (customerCollection.Save())
		            {
		                // After a successful save the view model, the API collection and the
		                // blank-address linking flag are all dropped, so the next create starts
		                // fresh.
		                State.Session.Remove(vmGuid);
		                State.Session.Remove(vmGuid + "_APIObj");
		                State.Session.Remove(customerAddressCollForBlankAddress);
                        viewModel.ResultType = ResultType.Success;
		                viewModel.ResultMessage = "Customer Created successfully !";
		            }
		            else
		            {
		                viewModel.ResultType = ResultType.Failure;
		                viewModel.ResultMessage = "Customer Could not be Created!";
		                // Builds view-model issues from the API issues the user has not yet
		                // answered. The query is deferred, so it runs again each time Any and
		                // AddRange enumerate it.
		                var validations = from i in Enumerable.Range(0, customerCollection.ValidationIssues.Count)
		                                  select new { index = i, validationIssue = customerCollection.ValidationIssues[i] } into a
		                                  where !a.validationIssue.Responded
		                                  select sharedRepository.ConvertValidationIssue(a.validationIssue);
		                // When any address issue is present, duplicate-customer issues are held
		                // back and only the remaining issues are shown.
		                if (validations.Any(x => x is AddressIssueViewModel))
		                {
		                    validations = validations.Where(x => !(x is DuplicateCustomerIssueViewModel));
		                }
		                viewModel.Issues.AddRange(validations);
		                // Storing both objects lets the next submit of the same GUID pick up the
		                // answered issues and the partly filled customer.
		                State.Session.Set(vmGuid, viewModel);
		                State.Session.Set(vmGuid + "_APIObj", customerCollection);
		            }
		        }
		    }
		    catch (Exception ex)
		    {
		        // Any exception is logged and shown as an error issue with a Failure result;
		        // session entries keep whatever state they had when it was thrown.
		        _logger.Error(ex.Message, ex);
		        viewModel.Issues.Add(new ErrorIssueViewModel() { Message = ex.Message });
		        viewModel.ResultType = ResultType.Failure;
		        viewModel.ResultMessage = "Unable to Save Customer due to following error: " + ex.Message;
		    }

		    return viewModel;
		}
		/// <summary>
		/// Before moving to parent search, merges the posted values with the session copy and
		/// writes that copy back, so the entered data is still there on return.
		/// </summary>
		public GenericLookUpViewModel PreserveConstituentAndRedirectToParentSearch(string vmPath,ConstituentNameAndAddressViewModel viewModel)
		{
		    if (viewModel != null)
		    {
		        var vmGuid = viewModel.ViewModelGuid;
		        ConstituentNameAndAddressViewModel parentConstituent = null;
		        // Customer types other than "I" and "C" find no session copy, so nothing is
		        // stored.
		        switch (viewModel.CustomerType)
		        {
		            case "I":
		                parentConstituent = State.Session.Get<IndividualNameAndAddressViewModel>(vmGuid);
		                break;
		            case "C":
		                parentConstituent = State.Session.Get<CompanyNameAndAddressViewModel>(vmGuid);
		                break;
		        }
		        if (parentConstituent != null)
		        {
		            viewModel.CopyValues(parentConstituent);
		            State.Session.Set(vmGuid, parentConstituent);
		        }
		    }
		    // An empty vmPath uses the bare "GenericLookUpControlView" path; otherwise the view
		    // name is appended to the parent path from GetParentVMPath(0).
		    string xmlFilePath = string.IsNullOrEmpty(vmPath) ? "GenericLookUpControlView" : vmPath.GetParentVMPath(0) + ".GenericLookUpControlView";
		    // A null view model passes a null parent-search model to the lookup.
		    return GetXMLGenericLookUpViewModel(xmlFilePath, false, viewModel?.GenericParentSearchVm);
		}
		    /// <summary>
		    /// Merges the posted company model with its session copy after an address type change,
		    /// without writing the result back to session.
		    /// </summary>
		    public CompanyNameAndAddressViewModel UpdateCompanyConstituentOnAddressTypeChange(string vmPath, CompanyNameAndAddressViewModel viewModel)
		    {
		        var vmGuid = viewModel.ViewModelGuid;
		        var parentConstituent = State.Session.Get<CompanyNameAndAddressViewModel>(vmGuid);
		        if (parentConstituent != null)
		        {
		            viewModel.CopyValues(parentConstituent);


		            parentConstituent.ViewModelGuid = viewModel.ViewModelGuid;
		            parentConstituent.Issues = viewModel.Issues;
		            viewModel = parentConstituent;
		            // Choosing the "BLANK" address type turns off linking to the parent's
		            // addresses.
		            if (parentConstituent.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressDetail.AddressTypeCode.Equals("BLANK"))
		                parentConstituent.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.LinkCustToParentAddrs = false;

		        }
		        return viewModel;
		    }

		    /// <summary>
		    /// Individual counterpart of the company address-type handler: it also merges with the
		    /// session copy and clears parent address linking for "BLANK".
		    /// </summary>
		    public IndividualNameAndAddressViewModel UpdateIndividualConstituentOnAddressTypeChange(string vmPath, IndividualNameAndAddressViewModel viewModel)
		    {
		        var vmGuid = viewModel.ViewModelGuid;


		        var parentConstituent = State.Session.Get<IndividualNameAndAddressViewModel>(vmGuid);
		        if (parentConstituent != null)
		        {
		            viewModel.CopyValues(parentConstituent);

		            parentConstituent.ViewModelGuid = viewModel.ViewModelGuid;
		            parentConstituent.Issues = viewModel.Issues;
		            viewModel = parentConstituent;
		            if (parentConstituent.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressDetail.AddressTypeCode.Equals("BLANK"))
		                parentConstituent.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.LinkCustToParentAddrs = false;

		        }


		        return viewModel;
		    }

		    /// <summary>
		    /// CopyValues runs before the null check, so it receives a null argument when no
		    /// session copy exists.
		    /// </summary>
		    public CompanyNameAndAddressViewModel UpdateCompanyConstituentOnAddressCountryChange(string vmPath, CompanyNameAndAddressViewModel viewModel)
		    {
		        var vmGuid = viewModel.ViewModelGuid;
		        var parentConstituent = State.Session.Get<CompanyNameAndAddressViewModel>(vmGuid);
		        viewModel.CopyValues(parentConstituent);
		        // Address field layout is reloaded for the newly selected country and customer
		        // type, using the view model's user and org context.
		        viewModel.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressFieldsStructureDetails =
		            sharedRepository.GetAddressFieldDetails(viewModel.UserID, viewModel.ORGID, viewModel.ORGUNITID,
		                viewModel.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.CurrentCountryCode,
		                 viewModel.CustomerType);
		        SetAddressPlaceHolderConstituentPaths(viewModel, viewModel, vmPath);
		        if (parentConstituent != null)
		        {
		            // The new layout and the country's active states go onto the session copy. The
		            // states are loaded with the repository's own user and org context, not the
		            // view model's.
		            parentConstituent.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressFieldsStructureDetails =
		                viewModel.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressFieldsStructureDetails;
		            parentConstituent.ViewModelGuid = viewModel.ViewModelGuid;
		            parentConstituent.Issues = viewModel.Issues;
		            parentConstituent.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.States = sharedRepository.GetAllActiveStates(UserID, ORGID, ORGUNITID, viewModel.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.CurrentCountryCode);
		            viewModel = parentConstituent;
		        }
		        // Writes the session copy back under the GUID; when none was found, the value
		        // stored is null.
		        State.Session.Set(vmGuid, parentConstituent);

		        return viewModel;
		    }
		    /// <summary>
		    /// Individual counterpart of the company country-change handler: it reloads the address
		    /// layout and states for the new country and stores the session copy back.
		    /// </summary>
		    public IndividualNameAndAddressViewModel UpdateIndividualConstituentOnAddressCountryChange(string vmPath, IndividualNameAndAddressViewModel viewModel)
		    {
		        var vmGuid = viewModel.ViewModelGuid;
		        var parentConstituent = State.Session.Get<IndividualNameAndAddressViewModel>(vmGuid);

		        viewModel.CopyValues(parentConstituent);
		        viewModel.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressFieldsStructureDetails =
		            sharedRepository.GetAddressFieldDetails(viewModel.UserID, viewModel.ORGID, viewModel.ORGUNITID,
		                viewModel.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.CurrentCountryCode,
		                viewModel.CustomerType);
		        SetAddressPlaceHolderConstituentPaths(viewModel, viewModel, vmPath);
		        if (parentConstituent != null)
		        {
		            parentConstituent.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressFieldsStructureDetails =
		                viewModel.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressFieldsStructureDetails;
		            parentConstituent.ViewModelGuid = viewModel.ViewModelGuid;
		            parentConstituent.Issues = viewModel.Issues;
		            parentConstituent.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.States = sharedRepository.GetAllActiveStates(UserID, ORGID, ORGUNITID, viewModel.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.CurrentCountryCode);
		            viewModel = parentConstituent;
		        }
		        State.Session.Set(vmGuid, parentConstituent);
		        return viewModel;
		    }
    }
}
