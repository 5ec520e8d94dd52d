/*
 * Marks one customer address as bad by setting its status code to "BAD" and its manual bad flag,
 * then saves it. If a committee member record still points at the address, it raises a
 * BAD_ADDRESS_ISSUE validation issue instead. In that case it parks the unsaved collection in
 * session under the result's session key. The caller answers the issue and calls
 * MakeAddressBadAndSaveWithResponse with that key. A Yes answer skips the committee check, so the
 * address is marked and saved on the second pass. Both public entry points end in the private
 * overload, which does the check, the marking and the save.
 */
using Milerel.API.Base.CustomerInfo;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.Logging;
using System.Linq;
using TIMSS.Enumerations;
using TIMSS.SqlObjects;

namespace Milerel.Web.UI.Action
{
    public class CustomerAddressAction
    {
        private readonly BusinessContext _businessContext;
        public CustomerAddressAction(BusinessContext businessContext)
        {
            _businessContext = businessContext;
        }
        private static Logger _logger = LogManager.GetCurrentClassLogger();        

        /// <summary>
        /// First step of the flow: loads the address by its four key fields. If the optional issue
        /// collection holds a Yes answer to BAD_ADDRESS_ISSUE, the committee check is bypassed.
        /// </summary>
        public ActionResult MakeAddressBadAndSave(string masterCustomerId, int subCustomerId, long addressId, string addressTypeCode, IssuesCollection issueWithDefaultResponse = null)
        {
            _logger.Debug(_businessContext, string.Format("Entering MakeAddressBadAndSave : params values masterCustomerId: {0}, subCustomerId : {1}, addressId: {2} and addressTypeCode: {3}", masterCustomerId, subCustomerId, addressId, addressTypeCode));
            CustomerAddressDetails oAddressDetails = GetAddressDetails(masterCustomerId, subCustomerId, addressId, addressTypeCode);
            return MakeAddressBadAndSave(oAddressDetails, issueWithDefaultResponse);
        }

        /// <summary>
        /// Second step: sessionKey must be the SessionKey of the result returned when the first
        /// call raised the issue, so the same unsaved object is reloaded here.
        /// </summary>
        public ActionResult MakeAddressBadAndSaveWithResponse(string sessionKey, IssuesCollection issueWithUserResponse)
        {
            _logger.Debug(_businessContext, string.Format("Entering MakeAddressBadAndSaveWithResponse : params values sessionKey: {0}", sessionKey));
            CustomerAddressDetails oAddressDetails = ActionHandler.GetBOCFromSession<CustomerAddressDetails>(sessionKey);
            return MakeAddressBadAndSave(oAddressDetails, issueWithUserResponse);
        }

        /// <summary>
        /// Only the first matching row is used. The result starts as a success and becomes
        /// unsuccessful when no row matched or the issue is raised; in both cases it returns before
        /// any save.
        /// </summary>
        private ActionResult MakeAddressBadAndSave(CustomerAddressDetails oAddressDetails, IssuesCollection issueWithResponse)
        {
            ActionResult result = new ActionResult(ActionHandler.GetUniqueKey());
            result.Success = true;

            if (oAddressDetails.Count > 0)
            {
                CustomerAddressDetail objAddress = (CustomerAddressDetail)oAddressDetails[0];
                if (CanMarkAddressBad(objAddress, issueWithResponse))
                {
                    _logger.Debug(_businessContext, "Marking the address BAD");
                    objAddress.AddressStatusCode = "BAD";
                    objAddress.ManualBadStatusFlag = true;
                }
                else
                {
                    _logger.Debug(_businessContext, "Raising BAD_ADDRESS_ISSUE validation issue");
                    //Raise the validation issue
                    ActionHandler.SetBOCToSession(result.SessionKey, oAddressDetails);
                    result.IssueCollection.Assert(true, new IssueBase("BAD_ADDRESS_ISSUE", objAddress, "AddressStatusCode", null));
                    //This issue collection should be returned
                    result.Success = false; // this will enforce to return issue collection
                }
            }
            else
            {
                _logger.Error(_businessContext, "Could not find the address detail Object.");
                result.ErrorMessage = "Could not find the address detail Object.";
                result.Success = false;
            }

            if (!result.Success)
                return result;

            // The caller's issue collection, with its responses, replaces the result's own
            // collection before the save, so answered issues go with the save call.
            result.IssueCollection = issueWithResponse;
            result = ActionHandler.SaveBusinessObjectCollection(oAddressDetails, result);
            return result;
        }

        /// <summary>
        /// Count is zero when no address matches all four filters, which the caller reports as an
        /// error.
        /// </summary>
        private CustomerAddressDetails GetAddressDetails(string masterCustomerId, int subCustomerId, long addressId, string addressTypeCode)
        {
            CustomerAddressDetails oAddressDetails = (CustomerAddressDetails)Global.GetCollection(_businessContext, NamespaceEnum.CustomerInfo, "CustomerAddressDetails");
            oAddressDetails.Filter.Add("MasterCustomerID", masterCustomerId);
            oAddressDetails.Filter.Add("SubCustomerID", subCustomerId.ToString());
            oAddressDetails.Filter.Add("CustomerAddressId", addressId.ToString());
            oAddressDetails.Filter.Add("AddressTypeCode", addressTypeCode);
            oAddressDetails.Fill();
            return oAddressDetails;
        }

        /// <summary>
        /// Returns true at once if any BAD_ADDRESS_ISSUE carries a Yes response. Otherwise it
        /// returns true only when no COM_COMMITTEE_MEMBER row references this customer and address.
        /// If the query result is null or unsuccessful, it stays true.
        /// </summary>
        private bool CanMarkAddressBad(CustomerAddressDetail oAddressDetail, IssuesCollection issueWithResponse)
        {
            if (issueWithResponse != null)
            {
                if (issueWithResponse.Cast<IssueBase>().Where(issue => issue.UniqueIssueKey == "BAD_ADDRESS_ISSUE" && issue.Response != null).Any(issue => issue.Response.StandardResponseValue == StandardResponseEnum.Yes))
                {
                    return true;                    
                }
            }

            bool canMarkAddress = true;

            ExistsRequest existsRequest = null;
            IQueryResult existsResult = null;

            existsRequest = new ExistsRequest("COM_COMMITTEE_MEMBER");
            existsRequest.Tables.Add("COM_COMMITTEE_MEMBER");
            existsRequest.QueryParameters.Add("COM_COMMITTEE_MEMBER", "MEMBER_MAST_CUST", "MEMBER_MAST_CUST", oAddressDetail.MasterCustomerId);
            existsRequest.QueryParameters.Add("COM_COMMITTEE_MEMBER", "MEMBER_SUB_CUST", "MEMBER_SUB_CUST", oAddressDetail.SubCustomerId);
            existsRequest.QueryParameters.Add("COM_COMMITTEE_MEMBER", "MEMBER_ADDRESS_ID", "MEMBER_ADDRESS_ID", oAddressDetail.CustomerAddressId);
            existsRequest.QueryParameters.Add("COM_COMMITTEE_MEMBER", "MEMBER_ADDRESS_TYPE_CODE", "MEMBER_ADDRESS_TYPE_CODE", oAddressDetail.AddressTypeCode);
            existsResult = Global.App.Execute(_businessContext, existsRequest);
            if (existsResult != null && existsResult.Success)
            {
                // For example, one matching committee row gives Count 1, so this is false and the
                // caller raises the issue.
                canMarkAddress = existsResult.DataSet.Tables[0].Rows.Count == 0;
            }

            return canMarkAddress;
        }
    }

}
