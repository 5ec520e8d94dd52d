/*
 * Builds display data for the CRM 360 screens of a customer record. FillContactTrackingMiscInfo
 * turns the campaign, fund and appeal codes stored on a contact-tracking item into their
 * descriptions from org-scoped code lists. GetDeliveryMethods lists the addresses that can serve
 * one opt-in option. GetBillToCustomer picks who is billed, switching to the primary employer when
 * the customer's flag asks for it.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.DatabaseInfo;
using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
using Milerel.API.Generated.OrderInfo;
using Milerel.Logging;
using Milerel.Web.Common;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Generated.CRM360;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.Repositories.Shared;
using Milerel.Web.Repositories.Shared.Interfaces;

namespace Milerel.Web.Repositories.Generated.Base
{
    ///<inheritdoc cref="ICRM360Repository"/>
    public partial class CRM360Repository : BaseControllerRepository, ICRM360Repository
    {
        private Logger _logger = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// Each repository instance creates its own helper repositories here rather than receiving
        /// them from outside.
        /// </summary>
        private ISharedRepository sharedRepository = new SharedRepository();
        private ICRM360SearchRepository searchRepository = new CRM360SearchRepository();
        private IChooserRepository chooserRepostiory = new ChooserRepository();

        #region Private Methods

        /// <summary>
        /// Fill the misc information for Contact tracking
        /// </summary>
        /// <param name="contextData">Context data</param>
        /// <param name="storeObj">Store context data in object</param>
        private void FillContactTrackingMiscInfo(ConstituentCreateOrEditContactTrackingViewModel contextData, ConstituentCreateOrEditContactTrackingViewModel storeObj)
        {
            // Scopes every code-list lookup below to the caller's organization and organization
            // unit.
            var lookUpValues = new Dictionary<string, object> {
                { "OrganizationId", contextData.ORGID },
                { "OrganizationUnitId", contextData.ORGUNITID }
            };

            // Each of the three lookups follows the same rule: a case-insensitive code match
            // stores that entry's Desc, and anything else stores the raw ID. For example,
            // CampaignID "ab" with a list entry whose Code is "AB" sets Campaign to that entry's
            // Desc. An empty ID, a null list or an unknown code leaves Campaign equal to
            // CampaignID.
            var campaignListCodes = this.GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "CustomerInfo.ContactTrackingActivities.Campaign", lookUpValues).Collection;
            // Any() is checked first, so the FirstOrDefault below always finds an entry and its
            // Desc can be read without a null check.
            if (!string.IsNullOrEmpty(storeObj.CampaignID) && campaignListCodes != null && campaignListCodes.Any(c => c.Code.Equals(storeObj.CampaignID, StringComparison.InvariantCultureIgnoreCase)))
            {
                storeObj.Campaign = campaignListCodes.FirstOrDefault(c => c.Code.Equals(storeObj.CampaignID, StringComparison.InvariantCultureIgnoreCase)).Desc;
            }
            else
            {
                storeObj.Campaign = storeObj.CampaignID;
            }

            // The campaignListCodes variable is reused for the fund list, replacing the campaign
            // list.
            campaignListCodes = this.GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "CustomerInfo.ContactTrackingActivities.Fund", lookUpValues).Collection;
            if (!string.IsNullOrEmpty(storeObj.FundID) && campaignListCodes != null && campaignListCodes.Any(c => c.Code.Equals(storeObj.FundID, StringComparison.InvariantCultureIgnoreCase)))
            {
                storeObj.Fund = campaignListCodes.FirstOrDefault(c => c.Code.Equals(storeObj.FundID, StringComparison.InvariantCultureIgnoreCase)).Desc;
            }
            else
            {
                storeObj.Fund = storeObj.FundID;
            }

            // The same variable is reused again, now for the appeal list.
            campaignListCodes = this.GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "CustomerInfo.ContactTrackingActivities.Appeal", lookUpValues).Collection;
            if (!string.IsNullOrEmpty(storeObj.AppealID) && campaignListCodes != null && campaignListCodes.Any(c => c.Code.Equals(storeObj.AppealID, StringComparison.InvariantCultureIgnoreCase)))
            {
                storeObj.Appeal = campaignListCodes.FirstOrDefault(c => c.Code.Equals(storeObj.AppealID, StringComparison.InvariantCultureIgnoreCase)).Desc;
            }
            else
            {
                storeObj.Appeal = storeObj.AppealID;
            }
        }
        #endregion

        #region Public Methods

        /// <summary>
        /// Get Delivery methods
        /// </summary>
        /// <returns>List of delivery methods</returns>
        public List<LookUpTypeViewModel> GetDeliveryMethods(ConstituentOptinViewModel viewModel)
        {
            // Starts as an empty list, so the method never returns null even when its inputs are
            // missing.
            var deliveryMethods = new List<LookUpTypeViewModel>();

            // The data call is made only when the customer and both option names are given.
            // Otherwise the empty list is returned.
            if (!string.IsNullOrEmpty(viewModel.MasterCustomerId) && !string.IsNullOrEmpty(viewModel.OptionShortName) && !string.IsNullOrEmpty(viewModel.OptionShortSubName))
            {
                var addresses = GetDeliveryMethodForCustomerOptIn.GetData(new Milerel.API.Core.BusinessContext(viewModel.UserID, viewModel.ORGID, viewModel.ORGUNITID), viewModel.MasterCustomerId, viewModel.SubCustomerId);

                // Only delivery methods whose category and option codes match the requested
                // option, ignoring case, are kept. Each Code joins the communication type and
                // address type with a colon, so "A" and "B" give "A:B". The formatted address
                // becomes the Desc.
                deliveryMethods = addresses.Where(lookup => string.Equals(lookup.CategoryCode, viewModel.OptionShortName, StringComparison.InvariantCultureIgnoreCase) && string.Equals(lookup.OptionCode, viewModel.OptionShortSubName, StringComparison.InvariantCultureIgnoreCase))
                                             .Select(lookup => new LookUpTypeViewModel()
                                             {
                                                 Code = lookup.DeliveryMethodCommunicationTypeCode + ":" + lookup.DeliveryMethodAddressTypeCode,
                                                 Desc = lookup.DeliveryMethodFullFormattedAddress
                                             }).ToList();
            }

            return deliveryMethods;
        }

        /// <summary>
        ///  Based on the customer's flag for Bill to Primary Employer
        ///  If it's true, we're going to overwrite the master/subcustomer information with the 
        ///  employer information
        /// </summary>
        public BillToViewModel GetBillToCustomer(ModuleContext contextData)
        {
            // If the customer is not found, this empty model is returned with no bill-to IDs.
            BillToViewModel viewModel = new BillToViewModel();

            IndividualCustomer customer = getIndividualCustomer(contextData.MasterCustomerId, contextData.SubCustomerId, contextData.UserID, contextData.ORGID, contextData.ORGUNITID);

            if (customer != null)
            {
                // The customer is billed to itself by default; the employer branch below may
                // replace these IDs.
                viewModel.BillToMasterCustomerId = customer.MasterCustomerId;
                viewModel.BillToSubCustomerId = customer.SubCustomerId;

                // Only record types "I" or "C", ignoring case, are checked. Because of the &&
                // short-circuit, BillPrimaryEmployerFlag is read only for those types.
                if ((string.Equals(customer.RecordType, "I", StringComparison.InvariantCultureIgnoreCase) || string.Equals(customer.RecordType, "C", StringComparison.InvariantCultureIgnoreCase)) && ((bool)customer.GetPropertyValue("BillPrimaryEmployerFlag")))
                {
                    // Only the first primary-employer row is used.
                    GetPrimaryEmployerOutput primaryOutput = GetPrimaryEmployer.GetData(customer.BusinessContext, customer.MasterCustomerId, customer.SubCustomerId, customer.RecordType).FirstOrDefault();

                    // When no employer row comes back, the bill-to IDs stay those of the customer
                    // itself.
                    if (primaryOutput != null)
                    {
                        viewModel.BillToMasterCustomerId = primaryOutput.MasterCustomerId;
                        viewModel.BillToSubCustomerId = primaryOutput.SubcustomerId;
                    }
                }
            }

            return viewModel;
        }
        #endregion
    }
}
