/*
 * Runs a customer duplicate check as a plugin. Process reads the customer fields from the context
 * parameter, and ReturnSelectRequestForCustomerDuplicateCheck turns them into a query on
 * cus_address_alias_vw. ProcessSelectRequest runs that query through Global.App.GetData, and
 * ProcessDataSet maps the resulting rows into duplicate records. The query builder first runs a
 * probe of the view with the condition 1=2 to learn the names and data types of the selected
 * columns, then adds one filter per column for which the caller supplied related input. A null at
 * any stage passes through: no request gives no DataSet, and no DataSet makes Process return null
 * rather than an empty response.
 */
using Milerel.Contract;
using Milerel.Contract.User;
using Milerel.DataAccess;
using System;
using System.Data;
using System.Linq;
using System.Text;

namespace Milerel.UserDefinedDuplicateCustomerCheck.Plugin
{
    /// <summary>
    /// Plugin derived from PluginBase whose work is done by the Process override; the private
    /// methods here serve only that call, and each instance also carries its own generated
    /// ProcessId.
    /// </summary>
    public class UserDefinedSampleCheck : PluginBase
    {
        /// <summary>
        /// ProcessContext.ProcessId is not in the Milerel.dll anymore
        /// So that needs to be handled gracefully and this property
        /// acts like a Context.ProcessId
        /// </summary>
        #region Constructor and Destructor

        // Custom property
        private string _processId;
        private string _context = string.Empty;


        /// <summary>
        /// Initializes a new instance of the <see cref="UserDefinedSampleCheck" /> class.
        /// </summary>
        public UserDefinedSampleCheck()
        {
            // Each instance gets its own GUID string, assigned only here and never changed
            // afterwards.
            _processId = Guid.NewGuid().ToString();
        }

        #endregion Constructor and Destructor

        
        /// <summary>
        /// Read-only with no setter: it returns the GUID created in the constructor.
        /// </summary>
        public string ProcessId {
            get {return _processId;}
        }

        /// <summary>
        /// Returns a UserDefinedDuplicateMatchingResponse, or null when no query could be built or
        /// no DataSet came back. A response with no records means the query ran but found no
        /// matches, so callers can tell these two outcomes apart.
        /// </summary>
        public override Object Process(Milerel.Contract.ProcessContext context)
        {
            UserDefinedDuplicateMatchingResponse response = null;
            // context.Parameter must be a UserDefinedCustomerInput. The direct cast throws
            // InvalidCastException for any other type and lets null through, in which case the
            // property reads below throw NullReferenceException.
            var userDuplicateCustomerCheckInput = (UserDefinedCustomerInput)context.Parameter;
            string masterCustomerId = userDuplicateCustomerCheckInput.MasterCustomerId;
            string subCustomerId = userDuplicateCustomerCheckInput.SubCustomerId;
            string emailAddress = userDuplicateCustomerCheckInput.EmailAddress;
            string address1 = userDuplicateCustomerCheckInput.Address1;
            string address2 = userDuplicateCustomerCheckInput.Address2;
            string address3 = userDuplicateCustomerCheckInput.Address3;
            string address4 = userDuplicateCustomerCheckInput.Address4;
            string city = userDuplicateCustomerCheckInput.City;
            string state = userDuplicateCustomerCheckInput.State;
            string postalCode = userDuplicateCustomerCheckInput.PostalCode;
            string country = userDuplicateCustomerCheckInput.Country;
            string phone = userDuplicateCustomerCheckInput.Phone;
            string labelName = userDuplicateCustomerCheckInput.LabelName;
            string namePrefix = userDuplicateCustomerCheckInput.NamePrefix;
            string nameSuffix = userDuplicateCustomerCheckInput.NameSuffix;
            string firstName = userDuplicateCustomerCheckInput.FirstName;
            string middleName = userDuplicateCustomerCheckInput.MiddleName;
            string lastName = userDuplicateCustomerCheckInput.LastName;
            string firmName = userDuplicateCustomerCheckInput.FirmName;
            string jobTitle = userDuplicateCustomerCheckInput.JobTitle;
            string personalLine = userDuplicateCustomerCheckInput.PersonalLine;
            string mailStop = userDuplicateCustomerCheckInput.MailStop;
            string option1 = userDuplicateCustomerCheckInput.Option1;
            string option2 = userDuplicateCustomerCheckInput.Option2;
            string option3 = userDuplicateCustomerCheckInput.Option3;
            string option4 = userDuplicateCustomerCheckInput.Option4;
            string option5 = userDuplicateCustomerCheckInput.Option5;
            string recordType = userDuplicateCustomerCheckInput.RecordType;
            string orgId = userDuplicateCustomerCheckInput.OrgId;
            string orgUnitId = userDuplicateCustomerCheckInput.OrgUnitId;
            bool segmentControlFlag = userDuplicateCustomerCheckInput.SegmentControlFlag;

            // Every field is passed on, but the builder reads only those that match the columns it
            // probes. Which columns it probes depends on RecordType, so a null result here is a
            // normal outcome, for example when RecordType is null.
            SelectRequest select = ReturnSelectRequestForCustomerDuplicateCheck(
                                                        context.BusinessContext,
                                                        masterCustomerId, subCustomerId,
                                                        emailAddress, address1,
                                                        address2, address3,
                                                        address4, city,
                                                        state, postalCode,
                                                        country, phone,
                                                        labelName, namePrefix,
                                                        nameSuffix, firstName,
                                                        middleName, lastName,
                                                        firmName, jobTitle,
                                                        personalLine, mailStop,
                                                        option1, option2,
                                                        option3, option4,
                                                        option5, recordType,
                                                        orgId, orgUnitId,
                                                        segmentControlFlag);


            // ProcessSelectRequest turns a null request into a null DataSet, so select needs no
            // separate null check here.
            DataSet ds = ProcessSelectRequest(context.BusinessContext, select);

            // Only a non-null DataSet is mapped; otherwise response keeps its null default.
            if (ds != null)
            {
               response = ProcessDataSet(ds);
            }            

            return response;
        }

        /// <summary>
        /// Runs a SelectRequest and returns its result as a DataSet, or null when the request is
        /// null. It is called twice per check: once for the column probe and once for the real
        /// duplicate query.
        /// </summary>
        private DataSet ProcessSelectRequest(BusinessContext businessContext, SelectRequest SelectRequest)
        {
            DataSet ds = null;
            
            if (SelectRequest != null)
            {
                // The contract BusinessContext is rebuilt as the API's BusinessContext from its
                // user, organization and organization unit ids, and those ids are what GetData
                // receives.
                TIMSS.Interfaces.IResultSet rs = Global.App.GetData(new Milerel.API.Core.BusinessContext(businessContext.UserId, businessContext.OrgId, businessContext.OrgUnitId)
                                                                    , SelectRequest);
                // The query builder relies on the unpacked table keeping its column definitions
                // even when the probe's 1=2 condition returns no rows.
                ds = rs.Unpack();
            }

            return ds;
        }

        /// <summary>
        /// Maps each row of the first table, in order, into one UserDefinedDuplicateRecord. Returns
        /// null when there is no DataSet or it has no tables; a table with zero rows gives a
        /// non-null response with no records.
        /// </summary>
        private UserDefinedDuplicateMatchingResponse ProcessDataSet(DataSet DS)
        {
            UserDefinedDuplicateMatchingResponse Response = null;

            if (DS != null && DS.Tables.Count > 0)
            {
                Response = new UserDefinedDuplicateMatchingResponse();

                for (int i = 0; i < DS.Tables[0].Rows.Count; i++)
                {
                    UserDefinedDuplicateRecord record = new UserDefinedDuplicateRecord();

                    // Each of these column names must exist in the table, or the DataRow indexer
                    // throws ArgumentException. A database NULL arrives as DBNull, whose ToString
                    // gives an empty string, so NULL values become empty strings in the record.
                    record.MasterCustomerId = DS.Tables[0].Rows[i]["MASTER_CUSTOMER_ID"].ToString();
                    record.SubCustomerId = DS.Tables[0].Rows[i]["SUB_CUSTOMER_ID"].ToString();
                    record.LabelName = DS.Tables[0].Rows[i]["LABEL_NAME"].ToString();
                    record.FirstName = DS.Tables[0].Rows[i]["FIRST_NAME"].ToString();
                    record.LastName = DS.Tables[0].Rows[i]["LAST_NAME"].ToString();
                    record.AddressLine1 = DS.Tables[0].Rows[i]["ADDRESS_1"].ToString();
                    record.CustomerClassCode = DS.Tables[0].Rows[i]["CUSTOMER_CLASS_CODE"].ToString();

                    // Records are appended in row order, so the response keeps whatever order the
                    // query returned.
                    Response.UserDefinedDuplicateRecords.Add(record);
                }
            }
            // Null only when the DataSet was null or had no tables.
            return Response;
        }

        /// <summary>
        /// Builds the duplicate-search query. It returns null when RecordType is null, when the
        /// probe SQL contains select *, when the probe does not return exactly one table, or when
        /// no column received a condition.
        /// </summary>
        private SelectRequest ReturnSelectRequestForCustomerDuplicateCheck(
                                                    Milerel.Contract.BusinessContext businessContext,
                                                    string MasterCustomerId,
                                                    string SubCustomerId, 
                                                    string EmailAddress, 
                                                    string Address1,
                                                    string Address2, 
                                                    string Address3,
                                                    string Address4, 
                                                    string City,
                                                    string State, 
                                                    string PostalCode,
                                                    string Country, 
                                                    string Phone, 
                                                    string LabelName, 
                                                    string NamePrefix,
                                                    string NameSuffix, 
                                                    string FirstName,
                                                    string MiddleName, 
                                                    string LastName,
                                                    string FirmName, 
                                                    string JobTitle,
                                                    string PersonalLine, 
                                                    string MailStop,
                                                    string Option1, 
                                                    string Option2,
                                                    string Option3, 
                                                    string Option4,
                                                    string Option5, 
                                                    string RecordType,
                                                    string OrganizationId, 
                                                    string OrganizationUnitId,
                                                    bool SegmentControlFlag)
        {
            SelectRequest sr = new SelectRequest();
            SelectRequest columnsRequest = new SelectRequest();

            bool fieldFound = false;
            bool whereClauseIsFilled = false;

            string columnName = string.Empty;
            string reqDetails = string.Empty;
            string sqlParameterValue = string.Empty;

            // columnsRequest is only a probe: it selects the columns for the record type so their
            // names and data types can be read back before the real query is built in sr.
            columnsRequest.AddTable("cus_address_alias_vw", "");
            DataSet ds = null;
            DataTable dt = null;
            // Columns in this list take email or phone input instead of the customer or address
            // mappings. The check compares the upper-cased column name, so letter case in the view
            // does not matter.
            string[] DoNotRequireLikeConditions = { "PRIMARY_EMAIL_ADDRESS", 
                                                        "PRIMARY_PHONE", 
                                                        "PRIMARY_FAX", 
                                                        "HOME_PHONE",
                                                        "WORK_PHONE" };
            // RecordType.Equals below would throw on null, and the organization scoping needs a
            // record type, so no query is built.
            if (RecordType == null)
                return null;

            // "I" probes last name, first name and state; "C", "S" and "T" probe last name, city,
            // state and postal code; any other value adds no columns.
            if (RecordType.Equals("I"))
            {
                columnsRequest.AddColumn("LAST_NAME");
                columnsRequest.AddColumn("FIRST_NAME");
                columnsRequest.AddColumn("STATE");
            }
            else if (RecordType.Equals("C") || RecordType.Equals("S") || RecordType.Equals("T"))
            {
                columnsRequest.AddColumn("LAST_NAME");
                columnsRequest.AddColumn("CITY");
                columnsRequest.AddColumn("STATE");
                columnsRequest.AddColumn("POSTAL_CODE");
            }

            // The always-false condition keeps the probe at zero rows whatever data the view
            // holds.
            columnsRequest.AddCondition("1=2");

            //To Just get the Columns in the query.
            //Was throwing timeout when just getting the columns
            //Other Conditions were used
            if (columnsRequest.SQL.IndexOf("select *") != -1)
                return null;

            // First of the two database calls; its DataSet supplies only column names and types.
            ds = ProcessSelectRequest(businessContext, columnsRequest);

            // Anything other than exactly one table ends the build through the final return null.
            if (ds != null && ds.Tables.Count == 1)
            {
                dt = ds.Tables[0];

                // Each probed column is handled independently. fieldFound is reset for every
                // column, and a column gets a condition only when the caller supplied related
                // input.
                for (int i = 0; i < dt.Columns.Count; i++)
                {
                    fieldFound = false;
                    columnName = dt.Columns[i].ColumnName;

                    // LAST_NAME and FIRST_NAME are filtered when any of MasterCustomerId,
                    // SubCustomerId or LastName is non-null, not when FirstName is. Example:
                    // LastName "Smith" and FirstName null give LAST_NAME LIKE 'Smith' for a
                    // string-typed column, and FIRST_NAME is NULL.
                    if (columnName == "LAST_NAME" ||
                            columnName == "FIRST_NAME")
                      if ((MasterCustomerId != null) || (SubCustomerId != null) || (LastName != null))
                       {
                            fieldFound = true;
                            reqDetails = "Customer";
                        }

                    // Any one of City, State or PostalCode turns on all three address columns, so
                    // State "NY" with City null gives CITY is NULL. reqDetails is set again
                    // whenever fieldFound is set, so a value left over from an earlier column
                    // never applies.
                    if (columnName == "CITY" || columnName == "STATE" || columnName == "POSTAL_CODE")
                        if (City != null || State != null || PostalCode != null)
                        {
                            fieldFound = true;
                            reqDetails = "Address";
                        }

                    if (fieldFound)
                    {
                        sqlParameterValue = string.Empty;

                        // PRIMARY_EMAIL_ADDRESS takes EmailAddress and PRIMARY_PHONE takes Phone.
                        // The other listed names keep the empty value and so become is NULL
                        // conditions.
                        if (DoNotRequireLikeConditions.Contains(columnName.ToUpper()))
                        {
                            switch (columnName.ToUpper())
                            {
                                case "PRIMARY_EMAIL_ADDRESS":
                                    sqlParameterValue = EmailAddress;
                                    break;

                                case "PRIMARY_PHONE":
                                    sqlParameterValue = Phone;
                                    break;
                            }
                        }

                        else
                        {
                            // reqDetails picks which input group supplies the value. A column name
                            // the chosen switch does not list keeps sqlParameterValue empty and is
                            // filtered as NULL.
                            if (reqDetails.Equals("Customer"))
                            {
                                switch (columnName.ToUpper())
                                {
                                    case "MASTER_CUSTOMER_ID":
                                        sqlParameterValue = MasterCustomerId;
                                        break;

                                    case "SUB_CUSTOMER_ID":
                                        sqlParameterValue = SubCustomerId;
                                        break;

                                    case "FIRST_NAME":
                                        sqlParameterValue = FirstName;
                                        break;

                                    case "LAST_NAME":
                                        sqlParameterValue = LastName;
                                        break;

                                    case "NAME_PREFIX":
                                        sqlParameterValue = NamePrefix;
                                        break;

                                    case "NAME_SUFFIX":
                                        sqlParameterValue = NameSuffix;
                                        break;

                                    case "RECORD_TYPE":
                                        sqlParameterValue = RecordType;
                                        break;
                                }
                            }
                            else if (reqDetails.Equals("Address"))
                            {
                                switch (columnName.ToUpper())
                                {
                                    case "ADDRESS_1":
                                        sqlParameterValue = Address1;
                                        break;

                                    case "ADDRESS_2":
                                        sqlParameterValue = Address2;
                                        break;

                                    case "ADDRESS_3":
                                        sqlParameterValue = Address3;
                                        break;

                                    case "ADDRESS_4":
                                        sqlParameterValue = Address4;
                                        break;

                                    case "CITY":
                                        sqlParameterValue = City;
                                        break;

                                    case "STATE":
                                        sqlParameterValue = State;
                                        break;

                                    case "POSTAL_CODE":
                                        sqlParameterValue = PostalCode;
                                        break;
                                    
                                    case "COUNTRY_CODE":
                                        sqlParameterValue = Country;
                                        break;
                                }
                            }

                        }

                        // Null and empty input are treated alike: both require the column itself
                        // to be NULL in the view, rather than skipping the filter.
                        if (string.IsNullOrEmpty(sqlParameterValue))
                        {
                            sr.AddCondition(columnName + " is NULL");
                        }
                        else
                        {
                            // The column's .NET type, read from the probe, decides the form of the
                            // comparison, which is why the probe must run before the real query.
                            string dataType = dt.Columns[i].DataType.ToString();
                            if (dataType.Equals("System.Char") || dataType.Equals("System.String") || dataType.Equals("System.DateTime"))
                            {
                                // Single quotes are doubled before the value goes inside quotes,
                                // so O'Neil becomes 'O''Neil'. No % is added, so LIKE matches the
                                // whole value unless the input itself contains wildcards.
                                sqlParameterValue = sqlParameterValue.Replace("'", "''");
                                sr.AddCondition(columnName + " LIKE '" + sqlParameterValue + "' ");
                            }
                            else
                            {
                                // Other types are compared by equality against the value quoted by
                                // QuoteString.
                                sr.AddCondition(columnName + " = " + TIMSS.Common.Functions.QuoteString(sqlParameterValue));
                            }
                        }

                        // Set for every column that received a condition, including is NULL ones,
                        // and it decides whether sr becomes a real query.
                        whereClauseIsFilled = true;
                    }
                }

                // The table, result columns and fixed filters are added only after at least one
                // search condition exists. This method never returns a request without a search
                // condition.
                if (whereClauseIsFilled)
                {
                    sr.AddTable("cus_address_alias_vw", "");
                    
                    // Distinct on the first column applies to the whole selected row, so identical
                    // result rows come back once.
                    sr.AddColumn("Distinct cus_address_alias_vw.master_customer_id");
                    sr.AddColumn("cus_address_alias_vw.sub_customer_id");
                    sr.AddColumn("cus_address_alias_vw.label_name");
                    sr.AddColumn("cus_address_alias_vw.first_name");
                    sr.AddColumn("cus_address_alias_vw.last_name");
                    sr.AddColumn("cus_address_alias_vw.address_1");
                    sr.AddColumn("cus_address_alias_vw.customer_class_code");
                    // Rows whose customer_status_code is DUPL are excluded from every result.
                    sr.AddCondition("customer_status_code <> 'DUPL' ");

                    // IndexOf on "TS" acts as a membership test, so "T" or "S" qualifies. These
                    // types are limited to the caller's org_id and org_unit_id.
                    if ("TS".IndexOf(RecordType) > -1)
                    {
                        sr.AddCondition("org_id=" + TIMSS.Common.Functions.QuoteString(OrganizationId));
                        sr.AddCondition("org_unit_id=" + TIMSS.Common.Functions.QuoteString(OrganizationUnitId));
                    }
                    else if ("IC".IndexOf(RecordType) > -1 && OrganizationId != null && OrganizationUnitId != null && OrganizationId.Length > 0 && OrganizationUnitId.Length > 0 && SegmentControlFlag == true)
                    {
                        // Reached for "I" or "C" only when both organization ids are non-empty and
                        // SegmentControlFlag is true. Results are then limited to customers with a
                        // CUS_SEGMENT_MEMBER row whose rule is ORG_UNIT for that organization and
                        // unit.
                        StringBuilder tempSql = new StringBuilder();

                        // The second table is added without a join clause. The joining predicates
                        // go into the single condition built below.
                        sr.AddTable("CUS_SEGMENT_MEMBER", "");
                        tempSql.Append(" CUS_SEGMENT_MEMBER.MASTER_CUSTOMER_ID = CUS_ADDRESS_ALIAS_VW.MASTER_CUSTOMER_ID ");
                        tempSql.Append(" AND CUS_SEGMENT_MEMBER.SUB_CUSTOMER_ID = CUS_ADDRESS_ALIAS_VW.SUB_CUSTOMER_ID ");
                        tempSql.Append(" AND CUS_SEGMENT_MEMBER.SEGMENT_RULE_CODE = 'ORG_UNIT' ");
                        tempSql.Append(" AND CUS_SEGMENT_MEMBER.ORG_ID = " + TIMSS.Common.Functions.QuoteString(OrganizationId));
                        tempSql.Append(" AND CUS_SEGMENT_MEMBER.ORG_UNIT_ID = " + TIMSS.Common.Functions.QuoteString(OrganizationUnitId));

                        // The whole segment predicate, with its AND-linked parts, is added as one
                        // condition.
                        sr.AddCondition(tempSql.ToString());
                    }
                }
                else
                {
                    // No probed column matched any supplied input, so no query is returned and
                    // Process returns null.
                    sr = null;
                }
                return sr;
            }
            // Reached when the probe gave no DataSet or did not return exactly one table.
            return null;
        }
    }
}
