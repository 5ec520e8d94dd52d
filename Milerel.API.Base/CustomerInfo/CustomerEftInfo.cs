#region using statements

using System;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Collections.Generic;
using System.Web;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using System.Security.Cryptography;



using TIMSS;
using TIMSS.Common;
using TIMSS.SqlObjects;

using Milerel.Contract;
using Milerel.API;
using Milerel.API.Core;

using Milerel.API.Core.Validation;

using Milerel.API.Generated;
using Milerel.API.Generated.GlobalDataCacheInfo;

using Milerel.UserManagement;
using Milerel.Logging;
using User = Milerel.UserManagement.UserContext;


#endregion

namespace Milerel.API.Base.CustomerInfo
{
	[Serializable()]
	public class CustomerEftInfo : Milerel.API.Generated.CustomerInfo.CustomerEftInfo
	{
		#region private variables

		private CCProcessingInterface _CreditCardInterface = null;
        #endregion

        public CustomerEftInfo(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }

        public CustomerEftInfo()
        {
        }

        public CustomerEftInfo(BusinessObjectCollection Container)
            : base(Container)
        {
        }

        public CustomerEftInfo(BusinessObjectCollection Container, DataRow Row)
            : base(Container, Row)
        {
        }

        public CustomerEftInfo(Schema Schema)
            : base(Schema)
        {
        }

        #region overriden properties

        /// <summary>
        /// Allow this row to be deleted only if not consumed on the order
        /// </summary>
        public override bool CanDelete
        {
            get
            {
                // Also asserts or clears CAN_NOT_DELETE_BANK_ACCOUNT_ISSUE as a side effect of
                // reading this property.
                return base.CanDelete && !IsConsumedOnOrder();
            }
        }

		#endregion

		#region overriden events

		/// <summary>
		/// Event preceeding validate.
		/// </summary>
		public override void BeforeValidate()
		{
			base.BeforeValidate();

			// Order matters: status permission check, then end date, then prenote, since
			// SetEndDate can write BankAccountStatusCode.
			SetBankAccountStatusCode();
			SetEndDate();
			SetPrenoteStatus();

			//Refresh BankAccountStatusCode to set an external create
			SetBankAccountStatusCode();
		}

		/// <summary>
		///   Validate Object
		/// </summary>
		public override void Validate()
		{
			base.Validate();

			//Rule#1: Shouldn't be a duplicate record.
			ValidationIssues.Assert(false, new IssueBase("DUPLICATE_BANK_ACCOUNT_INFORMATION_ISSUE", this));

			//Rule#2: Shouldn't have any asterisk in the account number.
			ValidationIssues.Assert(BankAccountNumber.Contains("*"), new IssueBase("INVALID_BANK_ACCOUNT_NUMBER_ISSUE", this));

			//Rule#3, 4: Routing number validation.
			ValidateBankRoutingNumber();

			//Rule#5: BeginDate should always be today or in the future
			ValidationIssues.Assert(BeginDate != DateTime.MinValue && BeginDate > Global.ServerDateTime.Date,
				new IssueBase("CUSTOMER_EFT_INVALID_BEGIN_DATE_ISSUE", this));

			//Rule#6: Do not accept the account if it already exists.
			if (ValidationIssues.ErrorCount() == 0)
            {
                // The database check runs only after every other rule passed, so an invalid row
                // never costs a lookup.
                ValidationIssues.Assert(
                    IsAccountExists(RoutingNumber, BankAccountNumber, CustomerEftInfoId, MasterCustomerId, SubCustomerId),
                    new IssueBase("DUPLICATE_BANK_ACCOUNT_INFORMATION_ISSUE", this));
            }
		}

		#endregion

		#region public methods

		/// <summary>
		///   This property returns Account number with everything but last four digits masked
		/// </summary>
		public override string BankAccountNumberEncrypted
		{
			get
			{
				string str = BankAccountNumber.Trim();
				// Keeps the last four characters and pads to the original length, e.g. "123456789"
				// becomes "*****6789"; four or fewer characters come back unmasked.
				if (str.Length > 4)
					str = str.Substring(str.Length - 4, 4).PadLeft(str.Length, Convert.ToChar("*"));
				return str;
			}
		}

		#endregion

		#region protected methods

		/// <summary>
		///Check if bank account info is consumed on order 
		/// </summary>
		/// <returns>bool </returns>
		protected virtual bool IsConsumedOnOrder()
        {
            // The old issue is removed first so a stale block never outlives a fresh check.
            ValidationIssues.Remove(IssueBase.GetIssueKey("CAN_NOT_DELETE_BANK_ACCOUNT_ISSUE", this));
            bool returnValue = false;

            var request = new ExistsRequest("Order");
            request.Tables.Add("ORDER_DETAIL_EFT_INFO");
            request.QueryParameters.Add("ORDER_DETAIL_EFT_INFO", "CUS_EFT_INFO_ID", "CUS_EFT_INFO_ID", CustomerEftInfoId);

            var result = Global.App.Execute(BusinessContext, request);
            // A failed query counts as not consumed, so deletion is then allowed.
            if (result.Success)
            {
                returnValue = result.DataSet.Tables[0].Rows.Count > 0;
            }

            ValidationIssues.Assert(returnValue, new IssueBase("CAN_NOT_DELETE_BANK_ACCOUNT_ISSUE", this));

			return returnValue;
        }

		protected virtual CCProcessingInterface CreditCardInterface
		{
			get
			{
				if (_CreditCardInterface == null)
				{
					//Credit Card Interface
					_CreditCardInterface = new CCProcessingInterface();
				}
				return _CreditCardInterface;
			}
		}

		protected virtual void ValidateBankRoutingNumber()
		{
            var valid = true;
            // The following condition implies that the user is in existing mode and
            // either the RoutingNumber did not change from the previously
            // loaded value or its set to none -- in either case there is no more validation needed
			if (!IsNewObjectFlag && Utilities.StringsEqual(RoutingNumber, Convert.ToString(get_GetOriginalPropertyValue("RoutingNumber"))))
			{
                ValidationIssues.Assert(false, new IssueBase("INVALID_ROUTING_NUMBER_ISSUE", this));
                return;
			}
            
            // An empty routing number is treated as valid.
            if (!string.IsNullOrEmpty(RoutingNumber))
                valid = CreditCardInterface.IsRoutingNumberValid(RoutingNumber);
            ValidationIssues.Assert(!valid, new IssueBase("INVALID_ROUTING_NUMBER_ISSUE", this));
		}

		protected virtual void SetEndDate()
		{
			//If EndDate has been changed, set BankAccountStatusCode to 'CLOSED'
			if (!IsNewObjectFlag)
			{
				// A database null original is read as MinValue so it compares equal to an unset
				// EndDate.
				DateTime origEnd = Convert.IsDBNull(get_GetOriginalPropertyValue("EndDate")) ? DateTime.MinValue : Convert.ToDateTime(get_GetOriginalPropertyValue("EndDate"));
				// Nothing to do when EndDate is unchanged; both related issues are cleared.
				if (EndDate.Equals(origEnd))
				{
					ValidationIssues.Assert(false, new IssueBase("INVALID_CUSTOMER_EFT_END_DATE_ISSUE", this));
					ValidationIssues.Assert(false, new IssueBase("UPDATE_BANK_ACCOUNT_STATUS_ISSUE", this));
					return;
				}
			}

			//Allow setting past EndDate in the current day only
			var bResult = EndDate == DateTime.MinValue || (this.EndDate <= Global.App.ServerDateTime.Date && EndDate >= BeginDate);
			ValidationIssues.Assert(!bResult, new IssueBase("INVALID_CUSTOMER_EFT_END_DATE_ISSUE", this));

			var issueKey = IssueBase.GetIssueKey("UPDATE_BANK_ACCOUNT_STATUS_ISSUE", this);
			// First pass raises a yes/no question; on the next pass the answer sets status, "no"
			// giving DO_NOT_USE and anything else CLOSED.
			if (bResult && EndDate > DateTime.MinValue)
			{
				var sResponse = "";
				if (!ValidationIssues.Contains(issueKey))
                {
                    ValidationIssues.Assert(true, new IssueBase("UPDATE_BANK_ACCOUNT_STATUS_ISSUE", this));
                }
				else
				{
					if (
                        ValidationIssues.HandleResponseRequiredIssue(issueKey, ref sResponse, new string[] { "" },
																	 new string[] { "yes", "no" }))
						BankAccountStatusCode = Utilities.StringsEqual(sResponse.ToLower(), "no") ? "DO_NOT_USE" : "CLOSED";
				}
			}
		}

		/// <summary>
		/// Set additional information on the Customer Eft Info as needed
		/// </summary>
		protected virtual void SetPrenoteStatus()
		{
			if (!IsNewObjectFlag)
			{
				var origStatus = Convert.ToString(get_GetOriginalPropertyValue("PrenoteStatusCode"));
				//the Recurring Order service used to update the PRENOTED status -- not after the service use the crud method
				//this check is to insure we don't reset the status if its updated correctly in the database.
				if (Utilities.StringsEqual(origStatus, "PRENOTED") && !Utilities.StringsEqual(origStatus, PrenoteStatusCode))
				{
					PrenoteStatusCode = origStatus;
				}
			}

			// Pending or failed prenotes must not carry a prenote date, so it is cleared.
			bool bResult = Utilities.StringInArr(PrenoteStatusCode, (new[] { "PENDING", "PRENOTE_FAILED" }));
			if (bResult)
				SetPrenoteDate();
		}

		protected virtual void SetPrenoteDate()
		{
			// The column is read-only in the schema; it is unlocked only for this write and locked
			// again right after.
			Schema["PrenoteDate"].IsReadOnly.OnInsert = false;
			Schema["PrenoteDate"].IsReadOnly.OnUpdate = false;
			PrenoteDate = DateTime.MinValue;
			Schema["PrenoteDate"].IsReadOnly.OnInsert = true;
			Schema["PrenoteDate"].IsReadOnly.OnUpdate = true;
		}

		protected virtual void SetBankAccountStatusDate()
		{
			Schema["BankAccountStatusDate"].IsReadOnly.OnInsert = false;
			Schema["BankAccountStatusDate"].IsReadOnly.OnUpdate = false;
			BankAccountStatusDate = Global.ServerDateTime.Date;
			Schema["BankAccountStatusDate"].IsReadOnly.OnInsert = true;
			Schema["BankAccountStatusDate"].IsReadOnly.OnUpdate = true;
		}

		protected virtual void SetBankAccountStatusCode()
		{
			string sOrigStatusCode = string.Empty;
			if (!IsNewObjectFlag)
			{
				sOrigStatusCode = Convert.ToString(get_GetOriginalPropertyValue("BankAccountStatusCode"));
			}
			//if there was an original status or we're updating for an external service and there is a new status, 
			//then see if its different and act on it if its valid
			if (!string.IsNullOrEmpty(sOrigStatusCode) && !Utilities.StringsEqual(sOrigStatusCode, BankAccountStatusCode))
			{
				//customer editing status -- disallow - highly sensitive = 
				//Superusers and those with EDIT_BANKACCOUNT_STATUS access goup may perform this task
				User user = UserDictionary.GetUser(BusinessContext.UserId);

				//if IsBusinessUser or has Edit Bank Account Status permission, then set status, otherwise, reset to original value
				if (!user.IsSuperUser && !AuthorizationService.HasAccesspointPermission(BusinessContext, "EDIT_BANK_ACCOUNT_STATUS"))
				{
					BankAccountStatusCode = sOrigStatusCode;
				}
				else
				{
					SetBankAccountStatusDate();
				}
			}

			// New records with a status always get today's status date.
			if (IsNewObjectFlag && !string.IsNullOrEmpty(BankAccountStatusCode))
			{
				SetBankAccountStatusDate();
			}
		}
		
		protected virtual bool IsAccountExists(string routingNumber, string bankAccountNumber, long customerEftInfoId,
			string masterCustomerId, long subCustomerId)
		{
			// Starts as true so a failed query is treated as a duplicate and blocks the save.
			bool bAccountExists = true;

			var oRequest = new ExistsRequest("Order");
			oRequest.Tables.Add("CUS_EFT_INFO");
			oRequest.QueryParameters.Add("CUS_EFT_INFO", "ROUTING_NUMBER", "ROUTING_NUMBER", routingNumber);
			oRequest.QueryParameters.Add("CUS_EFT_INFO", "BANK_ACCOUNT_NUMBER", "BANK_ACCOUNT_NUMBER", bankAccountNumber);
			// Excludes this record's own id so an update does not match itself.
			oRequest.QueryParameters.Add("CUS_EFT_INFO", "CUS_EFT_INFO_ID", "CUS_EFT_INFO_ID", customerEftInfoId,ParameterDirection.Input, QueryOperatorType.NotEqual);
			oRequest.QueryParameters.Add("CUS_EFT_INFO", "MASTER_CUSTOMER_ID", "MASTER_CUSTOMER_ID", masterCustomerId);
			oRequest.QueryParameters.Add("CUS_EFT_INFO", "SUB_CUSTOMER_ID", "SUB_CUSTOMER_ID", subCustomerId);

			var result = Global.App.Execute(BusinessContext, oRequest);

			if (result.Success)
			{
				if (result.DataSet.Tables[0].Rows.Count == 0)
					bAccountExists = false;
			}

			return bAccountExists;
		}

		#endregion
	}
}
