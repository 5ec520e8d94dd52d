using System;
using System.Data;
using Milerel.API.Core;
using Milerel.API.Generated;
using TIMSS.Enumerations;
using TIMSS.Common;
using TIMSS.Interfaces;
using TIMSS.SqlObjects;
using TIMSS.Server.BusinessMessages;
using Milerel.DataAccess;
using System.Linq;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.AccountingInfo;
using System.Text;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Community.OrderInfo;
using Milerel.Web.Common;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Generated.ProductInfo;
using Milerel.API.Generated.OrderInfo;
using Milerel.Logging;

namespace Milerel.API.Community.CustomerInfo
{
    [Serializable]
    public class CustomerCommon : Milerel.API.Base.CustomerInfo.CustomerCommon
    {
        private static Logger _logger = LogManager.GetLogger("Milerel.API.Community");

        /// <summary>
        /// Shared instance resolved through the helper singleton registry, so callers get any
        /// registered override of this class.
        /// </summary>
        public static CustomerCommon HelperObject
        {
            get
            {
                return Global.GetHelperSingleton<CustomerCommon>(NamespaceEnum.CustomerInfo, "CustomerCommon");
            }
        }


        /// <summary>
        /// The label name of an individual or a company (first name, for a company its name prefix,
        /// middle and last name, suffix), fitted to the column: with the first name's initial, then
        /// the last name alone, then cut.
        /// </summary>
        public virtual string BuildLabelName(Customer oCustomer, string middleName, string suffix)
        {
            string first = oCustomer.FirstName ?? string.Empty, last = oCustomer.LastName ?? string.Empty;
            return FitName(oCustomer, "LabelName",
                ConcatLabelNameORSalutationComponents("", first, middleName ?? string.Empty, last, suffix ?? string.Empty, ""),
                ConcatLabelNameORSalutationComponents("", first.Trim().Length == 0 ? "" : first.Substring(0, 1), "", last, "", ""),
                last);
        }

        /// <summary>
        /// "Last, First Middle", fitted to the column: with the first name's initial, then the last
        /// name alone, then cut.
        /// </summary>
        public virtual string BuildLastFirstName(Customer oCustomer, string middleName)
        {
            string first = oCustomer.FirstName ?? string.Empty, last = oCustomer.LastName ?? string.Empty;
            string given = (first + " " + (middleName ?? string.Empty)).Trim();
            return FitName(oCustomer, "LastFirstName",
                given.Length == 0 ? last : last + ", " + given,
                first.Trim().Length == 0 ? last : last + ", " + first.Substring(0, 1),
                last);
        }

        /// <summary>
        /// The search name ("LAST;FIRST;MIDDLE;;;"), or the last name alone when that does not fit
        /// the column.
        /// </summary>
        public virtual string BuildSearchName(Customer oCustomer, string middleName)
        {
            string last = oCustomer.LastName ?? string.Empty;
            return FitName(oCustomer, "SearchName",
                ConcatenateSearchNameComponents("", oCustomer.FirstName ?? string.Empty, middleName ?? string.Empty, last, "", ""),
                last.ToUpper());
        }

        /// <summary>
        /// The customer's label name given to his addresses: on a new customer to those without
        /// one, on a changed customer to those that carried his previous label name.
        /// </summary>
        public virtual void SetAddressLabelNames(Customer oCustomer)
        {
            object originalLabelName = oCustomer.get_GetOriginalPropertyValue("LabelName");
            if (oCustomer.ObjectState != BusinessObjectState.Added && (originalLabelName == null || Equals(originalLabelName, oCustomer.LabelName)))
            {
                return;
            }
            if (oCustomer.ObjectState != BusinessObjectState.Added)
            {
                oCustomer.AddressDetails.Expand();
            }
            foreach (CustomerAddressDetail addressDetail in oCustomer.AddressDetails)
            {
                if (oCustomer.ObjectState == BusinessObjectState.Added ? string.IsNullOrEmpty(addressDetail.LabelName) : Equals(originalLabelName, addressDetail.get_GetOriginalPropertyValue("LabelName")))
                {
                    addressDetail.LabelName = oCustomer.LabelName;
                }
            }
        }

        /// <summary>The customer's requests with the deletes of the addresses DeleteCustomerAddress marked.</summary>
        public virtual IRequestSet AddDeleteCommandsForAddress(Customer oCustomer, IRequestSet requests, ref string AddressIdString, ref string AddressTypeString)
        {
            if (!string.IsNullOrEmpty(AddressIdString) && !string.IsNullOrEmpty(AddressTypeString))
            {
                requests.Add(GetDeleteCommandsForAddress(oCustomer.MasterCustomerId, oCustomer.SubCustomerId, ref AddressIdString, ref AddressTypeString));
            }
            return requests;
        }

        /// <summary>The first of the names that fits the property's column, or the last one cut to it.</summary>
        private static string FitName(Customer oCustomer, string propertyName, params string[] names)
        {
            int width = ((StringValuePropertyInfo)oCustomer.Schema.ValueProperties[propertyName]).MaxLength;
            return names.FirstOrDefault(n => width <= 0 || n.Length <= width) ?? names[names.Length - 1].Substring(0, width);
        }

        /// <summary>
        ///     This functions gets latest orders with new or paid etc. status of a customer on the basis of the following parameters:
        ///     -MasterCustomerId
        ///     -Sub CustomerId
        /// </summary>
        /// <param name="masterCustomerId">
        ///     MasterCustomerId, on the basis of which latest order records are fetched.
        /// </param>
        /// <param name="subCustomerId">
        ///     SubCustomerId, on the basis of which latest order records are fetched.
        /// </param>
        /// <returns>
        ///     If found:Object containing latest order records,
        ///     If not found: NULL
        /// </returns>
        /// <remarks>
        ///     This method gets latest orders with new or paid etc. status of a customer, irrespective of order is placed online or offline.
        /// </remarks>
        public virtual ARReceiptOrderInfoViewList GetCusLatestReceipts(string userId, string organizationId, string organizationUnitId, string masterCustomerId, int subCustomerId)
        {

            ARReceiptOrderInfoViewList objARReceiptOrderInfo_View_List = (ARReceiptOrderInfoViewList)Global.GetCollection(new BusinessContext(userId, organizationId, organizationUnitId), NamespaceEnum.AccountingInfo, "ARReceiptOrderInfoViewList");

            // Both bill-to ids are filters, so only receipts billed to this exact customer are
            // returned, newest receipt number first.
            objARReceiptOrderInfo_View_List.Filter.Add("BillMasterCustomerId", masterCustomerId);
            objARReceiptOrderInfo_View_List.Filter.Add("BillSubCustomerId", subCustomerId.ToString());
            objARReceiptOrderInfo_View_List.SortProperties.Add("ReceiptNumber", SortDirection.Descending);
            objARReceiptOrderInfo_View_List.Fill();
            return objARReceiptOrderInfo_View_List;

        }

        /// <summary>
        /// This  method Calculates Age in Months and Years for Customer, If Customer is under 18
        /// The string is like 9 yrs 6 months
        /// </summary>
        /// <remarks>
        /// This  method Calculates Age in Months and Years for Customer
        /// </remarks>
        public static string CalculateAgeMonthsAndYears(DateTime BirthDate)
        {

            StringBuilder sbAge;
            string strAge = string.Empty;
            int customerAge = -1;
            DateTime Today = Global.App.ServerDateTime;

            // DateTime.MinValue is treated as "no birth date"; the age stays -1 and an empty
            // string is returned.
            if (BirthDate != DateTime.MinValue)
            {
                // Whole-year age: year difference, less one if this year's birthday has not yet
                // come by the server date.
                customerAge = Today.Year - BirthDate.Year;
                if (Today.Month < BirthDate.Month || (Today.Month == BirthDate.Month && Today.Day < BirthDate.Day))
                {
                    customerAge--;
                }
            }

            // A birth date later than the server date gives a negative age and falls through to an
            // empty string.
            if (customerAge >= 0 && customerAge < 18)
            {
                double customerAgeMonths;

                // Whole months lived, less one when the day of the month has not been reached yet.
                // Example: born 2010-09-20, today 2020-03-10 gives 10*12 + 3 - 9 = 114, minus 1 =
                // 113, shown as "9 yrs 5 months".
                customerAgeMonths = ((Today.Year - BirthDate.Year) * 12) + Today.Month - BirthDate.Month;
                if (BirthDate.Day > Today.Day)
                {
                    customerAgeMonths--;
                }

                sbAge = new StringBuilder();
                // Only ages under 18 are split into years and months; an exact number of years
                // prints with a trailing space and no months part.
                if ((int)(customerAgeMonths / 12.00) > 0)
                {
                    if ((int)(customerAgeMonths / 12.00) == 1)
                    {
                        sbAge.Append("1 yr ");
                    }
                    else
                    {
                        sbAge.Append(((int)(customerAgeMonths / 12.00)).ToString() + " yrs ");
                    }
                }

                if ((int)(customerAgeMonths % 12.00) > 0)
                {
                    if ((int)(customerAgeMonths % 12.00) == 1)
                    {
                        sbAge.Append("1 month");
                    }
                    else
                    {
                        sbAge.Append(((int)(customerAgeMonths % 12.00)).ToString() + " months");
                    }
                }
                strAge = sbAge.ToString();
            }
            else if (customerAge >= 18)
            {
                // From 18 on, only whole years are shown, as in "25 yrs".
                strAge = customerAge.ToString() + " yrs";
            }
            return strAge;
        }


        public static string GetCustomerLastFirstName(string MasterCustomerId, Int32 SubCustomerId, string LoggedInUserId, string OrgId, string OrgUnitId)
        {
            // Return value
            string strLastFirstName = string.Empty;

            RequestSet requestSet = new RequestSet();
            SimpleRequest simpleRequest = null;
            StringBuilder strSQL = new StringBuilder();
            BusinessContext _objBusinessContext = null;
            DataSet _ds = null;

            strSQL.Append("SELECT LAST_FIRST_NAME FROM CUSTOMER WITH (NOLOCK) WHERE MASTER_CUSTOMER_ID = '");
            // Single quotes are doubled because the id is placed inside a quoted SQL literal.
            strSQL.Append(MasterCustomerId == null ? null : MasterCustomerId.Replace("'", "''"));
            strSQL.Append("' AND SUB_CUSTOMER_ID =");
            strSQL.Append(SubCustomerId);

            // Add command to request
            simpleRequest = new SimpleRequest("Customer", strSQL.ToString(), null);
            requestSet.Add(simpleRequest);

            _objBusinessContext = new BusinessContext(LoggedInUserId, OrgId, OrgUnitId);
            _ds = Global.GetDataSet(_objBusinessContext, requestSet);
            // With no matching customer the result stays an empty string, never null.
            if (_ds != null && _ds.Tables.Count > 0 && _ds.Tables[0].Rows.Count > 0)
            {
                strLastFirstName = Convert.ToString(_ds.Tables[0].Rows[0][0]);
            }

            return strLastFirstName;
        }
    }
}
