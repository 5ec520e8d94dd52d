namespace Milerel.API.Base.AdvertisingInfo
{
    using System;
    using System.Data;

    using TIMSS;
    using TIMSS.Common;
    using Functions = TIMSS.Common.Functions;
    using TIMSS.Enumerations;
    using TIMSS.Interfaces;
    using TIMSS.SqlObjects;

    using Milerel.API.Core;
    using Milerel.API.Generated.AdvertisingInfo;
    using Milerel.API.Generated.CustomerInfo;

    #region Business Object

    /// <summary>
    /// This class defines the Custom Business Object Methods for <c>Milerel.AdvertisingInfo.AdvertisingCommon</c>
    /// Use this file to define any code that is specific to your custom implementation.
    /// It is recommended that you do not add any custom code to the MyGeneration code area of this file.
    /// It is recommended that you do not change the name of this class.
    /// </summary>
    [Serializable()]
    public class AdvertisingCommon
    {
        /// <summary>
        /// Creates an advertising customer for the customer and flags the customer as advertiser
        /// </summary>
        /// <param name="oCustomer">The customer</param>
        /// <returns>Returns the commands to save</returns>
        public static IRequestSet GetCommandForCreateAdvCustomer(Customer oCustomer)
        {
            // Null is returned when no customer is given, so callers must check for null before
            // they add these commands to a save.
            IRequestSet oAdvCustomerCommands = null;
            DataAccess.UpdateRequest oUpdCustomer = null;

            //Creating a new Advertising Customer
            if (oCustomer != null)
            {
                oCustomer.Children["AdvertisingCustomer"].Add();
                // The commands are collected after the new row has been added, so its insert is
                // part of the set.
                oAdvCustomerCommands = oCustomer.Children["AdvertisingCustomer"].GetCommands();
                //Update the Customer
                oUpdCustomer = new DataAccess.UpdateRequest();
                oUpdCustomer.TableName = "Customer";
                oUpdCustomer.AddColumn("ADVERTISER_FLAG", Functions.QuoteString("Y"));
                oUpdCustomer.AddCondition(string.Format("MASTER_CUSTOMER_ID={0}", Functions.QuoteString(oCustomer.MasterCustomerId)));
                // SubCustomerId is numeric, so it is not quoted, while MasterCustomerId is quoted.
                oUpdCustomer.AddCondition(string.Format("SUB_CUSTOMER_ID={0}", oCustomer.SubCustomerId.ToString()));
                oAdvCustomerCommands.Add(oUpdCustomer);
            }
            return oAdvCustomerCommands;
        }

        /// <summary>
        /// Creates an advertising agency customer for the customer and flags the customer as advertising agency
        /// </summary>
        /// <param name="oCustomer">The customer</param>
        /// <returns>Returns the commands to save</returns>
        public static IRequestSet GetCommandForCreateAdvAgencyCustomer(Customer oCustomer)
        {
            IRequestSet oAdvAgencyCustomerCommands = null;
            DataAccess.UpdateRequest oUpdCustomer = null;

            //Creating a new Advertising Agency Customer
            if (oCustomer != null)
            {
				Milerel.API.Generated.AdvertisingInfo.AdvertisingAgencyCustomer oAdvAgencyCustomer = ((Milerel.API.Generated.AdvertisingInfo.AdvertisingAgencyCustomers)oCustomer.Children["AdvertisingAgencyCustomer"]).Add();
				// The agency status date is set to the server time rather than the client clock.
				oAdvAgencyCustomer.AgencyStatusDate = Global.App.ServerDateTime;

                oAdvAgencyCustomerCommands = oCustomer.Children["AdvertisingAgencyCustomer"].GetCommands();
                //Update the Customer
                oUpdCustomer = new DataAccess.UpdateRequest();
                oUpdCustomer.TableName = "Customer";
                oUpdCustomer.AddColumn("ADVERTISING_AGENCY_FLAG", Functions.QuoteString("Y"));
                oUpdCustomer.AddCondition(string.Format("MASTER_CUSTOMER_ID={0}", Functions.QuoteString(oCustomer.MasterCustomerId)));
                oUpdCustomer.AddCondition(string.Format("SUB_CUSTOMER_ID={0}", oCustomer.SubCustomerId.ToString()));
                oAdvAgencyCustomerCommands.Add(oUpdCustomer);
            }
            return oAdvAgencyCustomerCommands;
        }

        /// <summary>
        /// Loads the customer and creates the relationship and its reciprocal
        /// </summary>
        /// <param name="OrgId">Org</param>
        /// <param name="OrgUnitId">Org</param>
        /// <returns>Returns the relationship commands</returns>
        public static IRequestSet GetCommandForCreateRelationship(string OrgId, string OrgUnitId, string MasterCustId, int SubCustId, string RelatedMasterCustomerId, int RelatedSubCustomerId, string RelationshipType, string RelationshipCode, string ReciprocalCode, DateTime BeginDate)
        {
            // Looks up the customer by master and sub id with an empty user id; null is returned
            // when no row matches.
            Customers oCustomers = (Customers)Global.GetCollection(new BusinessContext("", OrgId, OrgUnitId), NamespaceEnum.CustomerInfo, "Customers");
            oCustomers.Filter.Add("MasterCustomerId", MasterCustId);
            oCustomers.Filter.Add("SubCustomerId", SubCustId.ToString());
            oCustomers.Fill();
            if (oCustomers.Count > 0)
            {
                Customer oCustomer = oCustomers[0];
                return GetCommandForCreateRelationship(OrgId, OrgUnitId, oCustomer, RelatedMasterCustomerId, RelatedSubCustomerId, RelationshipType, RelationshipCode, ReciprocalCode, BeginDate);
            }
            return null;
        }

        /// <summary>
        /// Creates the relationship and its reciprocal for the customer
        /// </summary>
        /// <param name="oCustomer">The customer</param>
        /// <param name="RelatedMasterCustomerId">Related master customer id</param>
        /// <param name="RelatedSubCustomerId">Related sub customer id</param>
        /// <param name="RelationshipType">Relationship type</param>
        /// <param name="RelationshipCode">Relationship code</param>
        /// <param name="ReciprocalCode">Reciprocal code</param>
        /// <returns>Returns the relationship commands</returns>
        public static IRequestSet GetCommandForCreateRelationship(string OrgId, string OrgUnitId, Customer oCustomer, string RelatedMasterCustomerId, int RelatedSubCustomerId, string RelationshipType, string RelationshipCode, string ReciprocalCode, DateTime BeginDate)
        {
            // Adds a relationship and its mirror record to the customer's Relationships collection
            // and returns that collection's commands; null is returned when the customer is
            // missing or the relationship cannot be created.
            IRequestSet oRelCommands = null;
            CustomerRelationship oCustRel = null;
            CustomerRelationship oReciprocalCustRel = null;

            if (oCustomer != null)
            {
                // DateTime.MinValue means that no begin date was given; in that case a zero-tick
                // date is passed on to CreateRelationship.
                if (BeginDate != DateTime.MinValue)
                {
                    oCustRel = oCustomer.CreateRelationship(RelatedMasterCustomerId, RelatedSubCustomerId, RelationshipType,
                         RelationshipCode, ReciprocalCode, BeginDate);
                }
                else
                {
                    oCustRel = oCustomer.CreateRelationship(RelatedMasterCustomerId, RelatedSubCustomerId, RelationshipType,
                         RelationshipCode, ReciprocalCode, new DateTime(0));
                }

                if (oCustRel != null)
                {
                    // The mirror record swaps the customer and the related customer and also swaps
                    // the relationship and reciprocal codes. Example: code "PARENT" with
                    // reciprocal "CHILD" gives a mirror with code "CHILD" and reciprocal "PARENT".
                    oReciprocalCustRel = oCustomer.Relationships.Add();
                    oReciprocalCustRel.MasterCustomerId = RelatedMasterCustomerId;
                    oReciprocalCustRel.SubCustomerId = RelatedSubCustomerId;
                    oReciprocalCustRel.RelatedMasterCustomerId = oCustomer.MasterCustomerId;
                    oReciprocalCustRel.RelatedSubCustomerId = oCustomer.SubCustomerId;
                    oReciprocalCustRel.RelationshipType = RelationshipType;
                    oReciprocalCustRel.RelationshipCode = ReciprocalCode;
                    oReciprocalCustRel.ReciprocalCode = RelationshipCode;
                    if (BeginDate == DateTime.MinValue)
                    {
                        // With no begin date, the mirror record starts on today's server date,
                        // with the time part removed.
                        oReciprocalCustRel.BeginDate = Global.App.ServerDateTime.Date;
                    }
                    else
                    {
                        oReciprocalCustRel.BeginDate = BeginDate;
                    }
                    // Each record points at the other through ReciprocalId; both ids must already
                    // be assigned when they are copied here.
                    oCustRel.ReciprocalId = oReciprocalCustRel.CustomerRelationshipId;
                    oReciprocalCustRel.ReciprocalId = oCustRel.CustomerRelationshipId;

                    // The commands for the whole Relationships collection are returned, so any
                    // other pending changes in that collection are saved along with these records.
                    oRelCommands = oCustomer.Relationships.GetCommands();
                }
            }
            return oRelCommands;
        }


        /// <summary>
        /// Checks whether a record with the given column values exists
        /// </summary>
        /// <param name="businessContext">This is the current BusinessContext</param>
        /// <param name="TableName">This is the table name</param>
        /// <param name="ColumnNameValues">ColumnName and corresponding value</param>
        /// <param name="ColumnOperator">Column name and Corresponding Operator</param>
        /// <returns>Returns true if any records exists, otherwise false</returns>
        public static bool IsRecordExist(BusinessContext businessContext, string TableName, System.Collections.Hashtable ColumnNameValues, System.Collections.Hashtable ColumnOperator = null)
        {
            // Starts as true, so a null table, a null value map or a failed query all report that
            // the record exists, which is the cautious answer for a uniqueness check.
            bool rValue = true;
            ExistsRequest request = null;
            IQueryResult qr = null;
            QueryOperatorType oper = 0;
            if (TableName != null && ColumnNameValues != null)
            {
                request = new ExistsRequest(TableName);
                request.Tables.Add(TableName);
                foreach (var column in ColumnNameValues.Keys)
                {
                    if (ColumnOperator != null && ColumnOperator[column] != null)
                    {
                        // Any column that has no entry in ColumnOperator uses operator 0.
                        oper = (QueryOperatorType)ColumnOperator[column];
                    }
                    else
                    {
                        oper = 0;
                    }
                    request.QueryParameters.Add(TableName, column.ToString(), column.ToString(), ColumnNameValues[column], System.Data.ParameterDirection.Input, oper);
                }
                qr = Global.App.Execute(businessContext, request);
                if (qr.Success == true)
                {
                    // The result is read only when the query reports success; any other outcome
                    // keeps the default of true.
                    rValue = qr.DataSet.Tables[0].Rows.Count > 0;
                }
            }
            return rValue;
        }


        /// <summary>
        /// Checks whether a record exists in any of the given tables
        /// </summary>
        /// <param name="businessContext">This is the current BusinessContext</param>
        /// <param name="TableColumnValues">Table name and its column names with corresponding values</param>
        /// <returns>Returns true if any records exists, otherwise false</returns>
        public static bool IsRecordExistMultipleTables(BusinessContext businessContext, System.Collections.Hashtable TableColumnValues)
        {
            // Also defaults to true, so null input or an empty result set reports that a record
            // exists.
            bool rValue = true;

            if (TableColumnValues != null)
            {
                System.Collections.Hashtable tblColumns;

                System.Text.StringBuilder strBuilder = new System.Text.StringBuilder();
                DataAccess.SimpleRequest selectRequest = null;
                DataSet ds;

                // Builds one SELECT 1 for each table, with every column compared for equality and
                // the clauses joined by AND, and then joins the tables with UNION. Example:
                // {A:{X:1}} gives " SELECT 1 FROM A WHERE  X = '1'".
                foreach (var tblColumn in TableColumnValues.Keys)
                {
                    tblColumns = (System.Collections.Hashtable)TableColumnValues[tblColumn];
                    strBuilder.Append(" SELECT 1 FROM " + tblColumn.ToString());
                    strBuilder.Append(" WHERE ");
                    foreach (var column in tblColumns.Keys)
                    {
                        strBuilder.Append(string.Format(" {0} = {1} AND ", column.ToString(), Functions.QuoteString(tblColumns[column].ToString())));
                    }
                    // Removes the trailing "AND " (4 characters) after the last condition; every
                    // table needs at least one column for this to leave valid SQL.
                    strBuilder.Remove(strBuilder.Length - 4, 4);
                    strBuilder.Append(" UNION ");
                }
                // Removes the final " UNION " except for its leading space (6 characters).
                strBuilder.Remove(strBuilder.Length - 6, 6);
                selectRequest = new DataAccess.SimpleRequest("Result", strBuilder.ToString());
                ds = ReturnDataTableQuery(businessContext, selectRequest);
                if (ds != null && ds.Tables.Count > 0)
                {
                    rValue =  ds.Tables[0].Rows.Count > 0;                    
                }
            }
            return rValue;
        }

        /// <summary>
        /// Execute the Select request and returns dataset.
        /// </summary>
        /// <param name="businessContext">This is the current BusinessContext</param>
        /// <param name="pSelectRequest">The select request</param>
        /// <returns>Returns the result dataset</returns>
        public static System.Data.DataSet ReturnDataTableQuery(BusinessContext businessContext, DataAccess.SimpleRequest pSelectRequest)
        {
            // This request set is never used with the query; it is only created and then cleared.
            DataAccess.RequestSet oSet = null;
            IResultSet results = null;
            System.Data.DataSet ds = null;
            try
            {
                oSet = new DataAccess.RequestSet();
                results = Global.App.GetData(businessContext, pSelectRequest);
                ds = results.Unpack();
            }
            finally
            {
                if (oSet != null)
                {
                    oSet.Clear();
                    oSet = null;
                }
            }
            return ds;
        }
        #region logging support
        private static Milerel.Logging.Logger _logger = Milerel.Logging.LogManager.GetLogger("Milerel.API.Base");
        #endregion

    }
    #endregion

}
