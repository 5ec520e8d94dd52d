/*
 * Groups order-entry helpers. Product searches call the DRATATIXSearchProductInfo table-valued
 * function, filling in a default order date and fixed package and sub-product flags. Other members
 * check an org unit's payment-schedule flags, run stored procedures generically, pick cached
 * product class questions and handle AR batches. Instance members are reached through
 * HelperObject, which asks Global for a cached singleton. The static batch methods build a new
 * BusinessContext from the user and org ids they receive. Opening a batch runs the
 * USR_USP_Y_Auto_Create_Batch procedure through ExecuteStoredProcedure, takes the batch id from
 * the first cell of the result, and then loads that batch and opens it for edit. The branch checks
 * all read the user's cached DRATATIXUserBranch rows.
 */
using Milerel.Logging;
using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
using System.Collections.Generic;
using Milerel.API.Core;
using System.Data.SqlClient;
using System;
using TIMSS.SqlObjects;
using System.Data;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.ProductInfo;
using Milerel.API.Generated.AccountingInfo;
using Milerel.API.Base.AccountingInfo;

using System.Linq;
using TIMSS;
using TIMSS.Enumerations;

namespace Milerel.API.Community.OrderInfo
{
    [Serializable]
    public class CommunityOrderCommon
    {
        #region "Singleton object accessor"

        /// <summary>
        /// This static property implements the Singleton approach for this object. It takes advantage of the Global class's ability to cache objects for the lifetime of a transaction
        /// to avoid duplication of work.
        /// </summary>
        public static CommunityOrderCommon HelperObject
        {
            get
            {
                // Global keys the instance by NamespaceEnum.OrderInfo and this name, so every
                // caller within the same cache lifetime gets the same object.
                return Global.GetHelperSingleton<CommunityOrderCommon>(NamespaceEnum.OrderInfo, "CommunityOrderCommon");
            }
        }

        #endregion
        #region "Logging & Event configuration"
        private static Logger _logger = LogManager.GetLogger("Milerel.API.Community");
        #endregion

        /// <summary>
        /// Search Generic Product Info
        /// </summary>
        /// <param name="businessContext"></param>
        /// <param name="OrganizationId"></param>
        /// <param name="OrganizationUnitId"></param>
        /// <param name="ProductId"></param>
        /// <param name="ParentProduct"></param>
        /// <param name="ProductCode"></param>
        /// <param name="Subsystem"></param>
        /// <param name="ProductName"></param>
        /// <param name="ProductClass"></param>
        /// <param name="ProductTypeCode"></param>
        /// <param name="OrderDate"></param>
        /// <param name="IsPackageProduct"></param>
        /// <param name="IsSubProduct"></param>
        /// <param name="PageSize"></param>
        /// <param name="PageNumber"></param>
        /// <param name="Branch"></param>
        /// <param name="Description"></param>
        /// <param name="ProductSubClass"></param>
        /// <param name="ChildcareFlag"></param>
        /// <param name="MonFlag"></param>
        /// <param name="TueFlag"></param>
        /// <param name="WedFlag"></param>
        /// <param name="ThuFlag"></param>
        /// <param name="FriFlag"></param>
        /// <param name="SatFlag"></param>
        /// <param name="SunFlag"></param>
        /// <param name="Gender"></param>
        /// <param name="SchoolGrade"></param>
        /// <param name="AgeYrs"></param>
        /// <param name="AgeMonths"></param>
        /// <param name="PrgStartDate"></param>
        /// <param name="PrgEndDate"></param>
        /// <param name="ShowOthSessionFlag"></param>
        /// <param name="ShowPrgWithSpaceFlag"></param>
        /// <returns></returns>
        public virtual List<DRATATIXSearchProductInfoOutput> SearchProductInfo(BusinessContext businessContext, string OrganizationId, string OrganizationUnitId, long ProductId, string ParentProduct, string ProductCode, string Subsystem, string ProductName,
                                                                    string ProductClass, string ProductTypeCode, DateTime OrderDate, string IsPackageProduct, string IsSubProduct, int PageSize, int PageNumber, string Branch,
                                                                    string Description, string ProductSubClass, string ChildcareFlag, string MonFlag, string TueFlag, string WedFlag, string ThuFlag, string FriFlag, string SatFlag,
                                                                    string SunFlag, string Gender, string SchoolGrade, int AgeYrs, int AgeMonths, DateTime PrgStartDate, DateTime PrgEndDate, string ShowOthSessionFlag, string ShowPrgWithSpaceFlag)
       
        {
            // A MinValue order date, the value of an unset DateTime, is replaced by the server's
            // current date with the time removed; any other date is kept.
            OrderDate = OrderDate != DateTime.MinValue ? OrderDate : Global.App.ServerDateTime.Date;
             List<DRATATIXSearchProductInfoOutput> ProductInfo = new List<DRATATIXSearchProductInfoOutput>();
             // Passes all thirty-four arguments, including the possibly replaced order date, to
             // DRATATIXSearchProductInfo.GetData in the same order, and returns its list as is.
             ProductInfo = DRATATIXSearchProductInfo.GetData(
                                                 businessContext, OrganizationId, OrganizationUnitId, ProductId,
                                                 ParentProduct, ProductCode, Subsystem, ProductName,
                                                 ProductClass, ProductTypeCode, OrderDate, IsPackageProduct, IsSubProduct, 
                                                 PageSize, PageNumber, Branch, Description, ProductSubClass, ChildcareFlag,
                                                 MonFlag, TueFlag, WedFlag, ThuFlag, FriFlag, SatFlag, SunFlag,
                                                 Gender, SchoolGrade, AgeYrs, AgeMonths, PrgStartDate, PrgEndDate, ShowOthSessionFlag, ShowPrgWithSpaceFlag);
             return ProductInfo;
        }

        /// <summary>
        /// Search Sub Product Info
        /// </summary>
        /// <param name="businessContext"></param>
        /// <param name="orgID"></param>
        /// <param name="orgUnitID"></param>
        /// <param name="parentProduct"></param>
        /// <param name="subsystem"></param>
        /// <param name="orderDate"></param>
        /// <param name="productType"></param>
        /// <param name="productCode"></param>
        /// <param name="productName"></param>
        /// <param name="productClass"></param>
        /// <returns></returns>
        public virtual List<API.Generated.DatabaseInfo.Functions.TableValued.DRATATIXSearchProductInfoOutput> SearchSubProductInfo(BusinessContext businessContext, string orgID, string orgUnitID, 
                                                                    string parentProduct, string subsystem, DateTime orderDate, string productType, string productCode = "", string productName = "", string productClass = "")
        {     
             // Same default as SearchProductInfo: MinValue becomes the server's current date.
             orderDate = orderDate != DateTime.MinValue ? orderDate : Global.App.ServerDateTime.Date;

            //For Exhibition need to get Booth ,Sponsorship and Special products
            if (string.Equals(productType, "EXHIBITION", StringComparison.InvariantCultureIgnoreCase))
            {
                // EXHIBITION, in any letter case, becomes the quoted, comma-separated list
                // 'BOOTH','SPONSORSHIP','SPECIAL'.
                productType = "'BOOTH','SPONSORSHIP','SPECIAL'";
            }
            else if (string.Equals(productType, "BOOTH", StringComparison.InvariantCultureIgnoreCase))  
            {
                // BOOTH, in any letter case, is searched as BADGES.
                productType = "BADGES";
            }
            else
            {
                // Any other type, including null, becomes an empty string, so the caller's own
                // product type never reaches the search.
                productType = "";
            }
            
            List<DRATATIXSearchProductInfoOutput> SubProductInfo = new List<DRATATIXSearchProductInfoOutput>();
            // Uses the shorter GetData overload with product id 0, IsPackageProduct "N",
            // IsSubProduct "Y", and both page size and page number set to 0.
            SubProductInfo = DRATATIXSearchProductInfo.GetData(businessContext, orgID, orgUnitID, 0,
                                                 parentProduct, productCode, subsystem, productName,
                                                 productClass, productType, orderDate, "N", "Y", 0, 0);//Sub Product "IsSubProduct" variable PASSED as Y
                                                   return SubProductInfo;
        }

        /// <summary>
        /// Search Package Product Info
        /// </summary>
        /// <param name="businessContext"></param>
        /// <param name="orgID"></param>
        /// <param name="orgUnitID"></param>
        /// <param name="productID"></param>
        /// <param name="orderDate"></param>
        /// <param name="productCode"></param>
        /// <param name="productName"></param>
        /// <returns></returns>
        public virtual List<API.Generated.DatabaseInfo.Functions.TableValued.DRATATIXSearchProductInfoOutput> SearchPackageProductInfo(BusinessContext businessContext, string orgID, string orgUnitID, long productID,  DateTime orderDate, string productCode = "", string productName = "")
        {       
            orderDate = orderDate != DateTime.MinValue ? orderDate : Global.App.ServerDateTime.Date;

            List<DRATATIXSearchProductInfoOutput> PackageProductInfo = new List<DRATATIXSearchProductInfoOutput>();
            // The package search passes the product id with IsPackageProduct "Y" and IsSubProduct
            // "N", leaves parent product, subsystem, class and type null, and sets both paging
            // values to 0.
            PackageProductInfo = DRATATIXSearchProductInfo.GetData(businessContext, orgID, orgUnitID, productID,
                                                 null, productCode, null, productName,
                                                 null, null, orderDate, "Y", "N", 0, 0);
                                                        return PackageProductInfo;
            
        }

        /// <summary>
        /// /Show Initials Last Dates
        /// </summary>
        /// <param name="OrgId"></param>
        /// <param name="OrgUnitID"></param>
        /// <param name="Subsystem"></param>
        /// <param name="BusinessContext"></param>
        /// <returns></returns>
        public virtual bool ShowInitialLastDates(string OrgId, string OrgUnitID, string Subsystem, BusinessContext BusinessContext)
        {
            // Starts false, so any subsystem other than FND or MTG returns false.
            bool Flag = false;
            Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationOrganizationUnit OrganizationUnit = null;
            OrganizationUnit = API.Generated.GlobalDataCacheInfo.CachedApplicationOrganizationUnit.GetCachedData(BusinessContext, OrgId, OrgUnitID);
            // The subsystem match is exact and case-sensitive. FND reads the fund-raising payment
            // schedule flag; MTG reads the meeting flag.
            if (Subsystem == "FND" && OrganizationUnit.DRATATIXFundRaisingPmtScheduleFlag  == true)
            {
                Flag = true;
            }
            else if (Subsystem == "MTG" && OrganizationUnit.DRATATIXMeetingPmtScheduleFlag  == true)
            {
                Flag = true;
            }
            return Flag;
        }

        /// <summary>
        /// Generic method to Execute Stored Procedures 
        /// </summary>
        /// <param name="Context"></param>
        /// <param name="StoredProcedureRequest"></param>
        /// <returns></returns>
        public virtual DataSet ExecuteStoredProcedure(BusinessContext Context, IStoredProcedureRequest StoredProcedureRequest)
        {
            IQueryRequest StoredProcedureQueryRequest = null;
            IQueryResult StoredProcedurResult = null;

            DataSet ds = null;
  
            try
            {
                // Wraps the stored procedure request in a QueryRequest and runs it through
                // Global.App.Execute under the given context.
                StoredProcedureQueryRequest = new QueryRequest(StoredProcedureRequest);
                StoredProcedurResult = Global.App.Execute(Context, StoredProcedureQueryRequest);

                // An unsuccessful result returns null instead of a DataSet, so callers must check
                // for null. Exceptions from the call propagate to the caller.
                if (StoredProcedurResult.Success)
                {
                    ds = StoredProcedurResult.DataSet;
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }

            return ds;
          
        }

        /// <summary>
        /// Cache Product Class Questions
        /// </summary>
        /// <param name="Subsystem"></param>
        /// <param name="ProductClass"></param>
        /// <param name="ProductSubClass"></param>
        /// <param name="BusinessContext"></param>
        /// <returns></returns>
        public virtual CachedDRATATIXProductClassQuestion CacheUserDefinedYProductClassQuestions(String Subsystem, String ProductClass, String ProductSubClass, BusinessContext BusinessContext)
        {
            // Loads the cached questions for the subsystem and product class within the context's
            // org and org unit; the subclass filter is applied in memory below.
            List<CachedDRATATIXProductClassQuestion> CachedQuestions = CachedDRATATIXProductClassQuestion.GetCachedData(BusinessContext, Subsystem, ProductClass, BusinessContext.OrgId, BusinessContext.OrgUnitId);
            if (CachedQuestions.Count > 0)
            {
                CachedDRATATIXProductClassQuestion CachedQuestion = null;
                // When a subclass is given, the first question whose subclass code matches it
                // exactly is chosen.
                if (!String.IsNullOrEmpty(ProductSubClass))
                {
                    CachedQuestion = CachedQuestions.Where(obj => obj.ProductSubclassCode == ProductSubClass).FirstOrDefault();
                }
                // If no subclass matched or none was given, falls back to the first question with
                // a null or empty subclass code. For example, subclass X with rows for Y and for
                // empty returns the empty row; with only a Y row it returns null.
                return CachedQuestion == null ? CachedQuestions.Where(obj => String.IsNullOrEmpty(obj.ProductSubclassCode)).FirstOrDefault() : CachedQuestion;
            }
            else
                return null;
        }

        #region CHECK INDIVIDUAL AND USE BATCH
        /// <summary>
        /// Builds the auto-create batch procedure call for one branch and returns the first cell of
        /// the first row of its result as the batch id. Returns an empty string when no table or
        /// row comes back.
        /// </summary>
        static string ExecuteOpenBatchSP(string Branch, string UserID, string OrgID, string OrgUnitID)
        {
            IStoredProcedureRequest QueryRequest = null;
            DataSet ExecuteSPResult = null;
            string strBatchID = string.Empty;
            
             QueryRequest = new StoredProcedureRequest("USR_USP_Y_Auto_Create_Batch");
             QueryRequest.InvocationParameters.Add(new StoredProcedureParameterItem("ipuser_id", UserID, ParameterDirection.Input));
             QueryRequest.InvocationParameters.Add(new StoredProcedureParameterItem("ipBranch", Branch, ParameterDirection.Input));      
             QueryRequest.InvocationParameters.Add(new StoredProcedureParameterItem("ipOrg_id", OrgID, ParameterDirection.Input));
             QueryRequest.InvocationParameters.Add(new StoredProcedureParameterItem("ipOrg_unit_id", OrgUnitID, ParameterDirection.Input));
             QueryRequest.InvocationParameters.Add(new StoredProcedureParameterItem("ip_CalledFromPGo", "Y", ParameterDirection.Input));
             QueryRequest.InvocationParameters.Add(new StoredProcedureParameterItem("ipFromScreen", "Y", ParameterDirection.Input));
         //    For Handling the errors
            QueryRequest.InvocationParameters.Add(new StoredProcedureParameterItem("op_Error_no", string.Empty, ParameterDirection.Output));
            // Error number, error message and batch name are registered as output parameters, but
            // this method reads only the result table.
            QueryRequest.InvocationParameters.Add(new StoredProcedureParameterItem("op_Error_message", string.Empty, ParameterDirection.Output));
            QueryRequest.InvocationParameters.Add(new StoredProcedureParameterItem("op_Batch_Name", string.Empty, ParameterDirection.Output));
         
         // Runs through the singleton helper with a context built from the ids; a null DataSet
         // from a failed execution falls through to the empty id.
         ExecuteSPResult = HelperObject.ExecuteStoredProcedure(new BusinessContext(UserID, OrgID, OrgUnitID), QueryRequest);
         if (ExecuteSPResult != null && ExecuteSPResult.Tables.Count > 0 && ExecuteSPResult.Tables[0].Rows.Count > 0)
             strBatchID = ExecuteSPResult.Tables[0].Rows[0].ItemArray[0].ToString();
         return strBatchID;
         }

        /// <summary>
        /// Determines whether POS Batch
        /// </summary>
        /// <param name="UserID"></param>
        /// <param name="OrgID"></param>
        /// <param name="OrgUnitID"></param>
        /// <param name="BatchID"></param>
        /// <returns></returns>
        public static bool IsPOSBatch(string UserID, string OrgID, string OrgUnitID, string BatchID)
        {
            // Loads the batch into a read-only AR batches collection. Only an exact single match
            // returns that batch's PosFlag; zero or several rows return false.
            Milerel.API.Base.AccountingInfo.ARBatches _arBatches = (Milerel.API.Base.AccountingInfo.ARBatches)Global.GetCollectionReadOnly(new BusinessContext(UserID, OrgID, OrgUnitID), NamespaceEnum.AccountingInfo, typeof(Milerel.API.Base.AccountingInfo.ARBatches).Name);
            bool IsPos = false;
            _arBatches.Fill(OrgID, OrgUnitID, BatchID);
            if (_arBatches.Count == 1)
            {
                IsPos = _arBatches[0].PosFlag;
            }
            return IsPos;
        }

        /// <summary>
        /// Open BatchID
        /// </summary>
        /// <param name="Branch"></param>
        /// <param name="UserID"></param>
        /// <param name="OrgID"></param>
        /// <param name="OrgUnitID"></param>
        /// <returns></returns>
        static string OpenBatch(string Branch, string UserID, string OrgID, string OrgUnitID)
        {
            // Gets a batch id from the procedure; an empty id skips loading and returns an empty
            // string.
            string BatchID = ExecuteOpenBatchSP(Branch, UserID, OrgID, OrgUnitID);
            string ReturnBatchID = string.Empty;
            if (!string.IsNullOrEmpty(BatchID))
            {

                // Unlike IsPOSBatch, this uses GetCollection rather than the read-only variant,
                // and the batch found is then opened for edit.
                Milerel.API.Base.AccountingInfo.ARBatches _arBatches = (Milerel.API.Base.AccountingInfo.ARBatches)Global.GetCollection(new BusinessContext(UserID, OrgID, OrgUnitID), NamespaceEnum.AccountingInfo, typeof(Milerel.API.Base.AccountingInfo.ARBatches).Name);

                _arBatches.Fill(OrgID, OrgUnitID, BatchID);
                if (_arBatches.Count == 1)
                {
                    _arBatches[0].OpenBatchForEdit();
                    // The id is returned only when opening raised no validation issues; any issue,
                    // or a batch count other than one, gives an empty string.
                    if (_arBatches[0].ValidationIssues.Count == 0)
                        ReturnBatchID = BatchID;
                }
            }
            return ReturnBatchID;
        }

        #region Handling Batch
        /// <summary>
        /// With no branch given, the user's first cached branch is used. A user with no branches
        /// gets an empty batch id.
        /// </summary>
        public static string OpenBatchforBranch(string UserID, string OrgID, string OrgUnitID, string BranchID = "")
        {
            string BatchID = string.Empty;
            List<CachedDRATATIXUserBranch> cBranch = Milerel.API.Generated.GlobalDataCacheInfo.CachedDRATATIXUserBranch.GetCachedData(new BusinessContext(UserID, OrgID, OrgUnitID), UserID, OrgID, OrgUnitID);
       
            // A passed branch goes to OpenBatch as given, without checking it against the cached
            // branch list.
            if(string.IsNullOrEmpty(BranchID)) //When Single Branch false & Use Batch also
                BatchID = cBranch.Count > 0 ? OpenBatch(cBranch[0].DRATATIXBranch, UserID, OrgID, OrgUnitID) : string.Empty;//Open whatever the branch first
            else
                BatchID = OpenBatch(BranchID, UserID, OrgID, OrgUnitID);//Open with Passed Branch
                return BatchID;
        }

        /// <summary>
        /// USER ACCESS TO MULTIPLE BRANCH HANDLING
        /// </summary>
        /// <param name="UserID"></param>
        /// <param name="OrgID"></param>
        /// <param name="OrgUnitID"></param>
        /// <returns></returns>
        public static Tuple<bool, string, bool> IsUserAccessToSingleBranch(string UserID, string OrgID, string OrgUnitID)
        {
            Tuple<bool, string, bool> result = null;
            List<CachedDRATATIXUserBranch> cBranch = Milerel.API.Generated.GlobalDataCacheInfo.CachedDRATATIXUserBranch.GetCachedData(new BusinessContext(UserID, OrgID, OrgUnitID), UserID, OrgID, OrgUnitID);

           // Counts distinct branch codes, so several rows for one branch still count as
           // single-branch. For example, rows A, A give 1 and return (true, A, the first row's
           // auto-create flag).
           int Count = cBranch.GroupBy(x => x.DRATATIXBranch).Count();
            if (Count == 1)
            {
                 result = new Tuple<bool, string, bool>(true, cBranch[0].DRATATIXBranch, cBranch[0].DRATATIXAutoCreateBatch);
            }
            else
            {
                // Zero or several distinct branches give (false, empty, false).
                result = new Tuple<bool, string, bool>(false, string.Empty, false);
            }
            return result;

        }
        public static int IsUserAccessToMultipleBranch(string UserID, string OrgID, string OrgUnitID, ref bool IsSingleBranchAutoCreateBatch)
        { 
            int Count = 0;
            List<CachedDRATATIXUserBranch> cBranch = Milerel.API.Generated.GlobalDataCacheInfo.CachedDRATATIXUserBranch.GetCachedData(new BusinessContext(UserID, OrgID, OrgUnitID), UserID, OrgID, OrgUnitID);

             // Counts raw cached rows without grouping, unlike IsUserAccessToSingleBranch, so rows
             // A, A count as 2.
             Count = cBranch.Count();
            // Resetting first makes the ref value false whenever the count isn't exactly one.
            IsSingleBranchAutoCreateBatch = false; // initially set False
            if (Count == 1)
            {
                // With exactly one row, the result is true when that row's auto-create batch flag
                // is set.
                IsSingleBranchAutoCreateBatch = cBranch.Where(x => x.DRATATIXAutoCreateBatch == true).Any();// Single Branch.. Open certain Branch with Auto Create Batch
            }
            return Count;
        }

        /// <summary>
        /// With no branch given, the first cached branch decides. With a branch given, an unknown
        /// branch returns false.
        /// </summary>
        public static bool IsUserAccessToCreateBatch(string UserID, string OrgID, string OrgUnitID, string BranchID = "")
        {
            // Both paths read the auto-create flag of a single cached row. With a branch given,
            // FirstOrDefault over the flags gives false when no row matches that branch.
            List<CachedDRATATIXUserBranch> cBranch = Milerel.API.Generated.GlobalDataCacheInfo.CachedDRATATIXUserBranch.GetCachedData(new BusinessContext(UserID, OrgID, OrgUnitID), UserID, OrgID, OrgUnitID);
            if(string.IsNullOrEmpty(BranchID))//Single Branch for multiple Branch access case
                return cBranch.Count > 0 && cBranch[0].DRATATIXAutoCreateBatch == true; //Open certain Branch with Auto Create Batch
            else //Multiple For single Branch access case 
                return cBranch.Where(x=>x.DRATATIXBranch==BranchID).Select(x=>x.DRATATIXAutoCreateBatch).FirstOrDefault();
        }
        #endregion
    }


    #endregion
}
