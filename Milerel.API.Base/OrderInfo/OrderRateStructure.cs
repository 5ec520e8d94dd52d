/*
 * Works out which rate structures a ship-to and bill-to customer pair qualifies for, and looks up
 * default, member and per-product rate structures and rate codes. GetRateStructuresForCustomer
 * builds a SQL call to a table-valued function, runs it through Global.GetDataSet and returns the
 * distinct rate structure IDs in sort order. As a side effect it stores the winning rate structure
 * and qualification mode in thread-static fields, which the two read-only properties expose until
 * the next call on the same thread. The other lookups read the cached rate structure list or query
 * PRODUCT_RATE_CODE with a filter string.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Linq;


using Milerel.DataAccess;
using Milerel.Logging;

using TIMSS.Common;
using TIMSS.Enumerations;


using Milerel.API.Base;
using Milerel.API.Core;
using Milerel.API.Generated;
using Milerel.API.Generated.GlobalDataCacheInfo;


namespace Milerel.API.Base.OrderInfo
{
    [SerializableAttribute()]
    class OrderRateStructure
    {
        /// <summary>
        /// Returns the shared instance that Global.GetHelperSingleton keeps for this namespace and
        /// name, so callers reach the virtual methods through it rather than by constructing their
        /// own.
        /// </summary>
        public static OrderRateStructure HelperObject
        {
            get
            {
                return Milerel.Global.GetHelperSingleton<OrderRateStructure>(TIMSS.Enumerations.NamespaceEnum.TIMSSAPIBase, "OrderRateStructure");
            }
        }


        /// <summary>
        /// These fields are thread static, so the last call of GetRateStructuresForCustomer on a thread sets
        /// RateStructure and CustomerQualificationMode for every instance that reads
        /// them afterwards on that thread.
        /// </summary>
        [ThreadStatic]
        static string _RateStructure;
        [ThreadStatic]
        static string _CustomerQualificationMode;

        /// <summary>
        /// Both properties read the thread-static fields. They are null until
        /// GetRateStructuresForCustomer has run on the current thread, and null again after a call
        /// whose query returned no rows.
        /// </summary>
        public virtual string RateStructure { get { return _RateStructure; } }
        public virtual string CustomerQualificationMode { get { return _CustomerQualificationMode; } }


        public virtual ArrayList GetRateStructuresForCustomer(Milerel.API.Core.BusinessContext BusinessContext,
                                                                string ShipMastCustomerId, int ShipSubCustomerId, 
                                                                string BillMastCustomerId, int BillSubCustomerId)
        {
            // Each shorter overload forwards to the nine-argument version. Missing arguments
            // become the server date and nulls, so no member-price adjustment applies unless both
            // CurrentRateStrucure and MemberProductCode are supplied.
            return GetRateStructuresForCustomer(BusinessContext, ShipMastCustomerId, ShipSubCustomerId, BillMastCustomerId,
                                                    BillSubCustomerId, Global.ServerDateTime.Date, (string)null, (string)null, (string)null);
        }
        public virtual ArrayList GetRateStructuresForCustomer(Milerel.API.Core.BusinessContext BusinessContext,
                                                                string ShipMastCustomerId, int ShipSubCustomerId, 
                                                                string BillMastCustomerId, int BillSubCustomerId, DateTime EffectiveDate)
        {
            return GetRateStructuresForCustomer(BusinessContext, ShipMastCustomerId, ShipSubCustomerId, BillMastCustomerId, BillSubCustomerId, EffectiveDate, (string)null, (string)null, (string)null);
        }
        public virtual ArrayList GetRateStructuresForCustomer(Milerel.API.Core.BusinessContext BusinessContext,
                                                                string ShipMastCustomerId, int ShipSubCustomerId,
                                                                string BillMastCustomerId, int BillSubCustomerId, DateTime EffectiveDate, string CurrentRateStrucure)
        {
            return GetRateStructuresForCustomer(BusinessContext, ShipMastCustomerId, ShipSubCustomerId, BillMastCustomerId, BillSubCustomerId, EffectiveDate, CurrentRateStrucure, (string)null, (string)null);
        }

        public virtual ArrayList GetRateStructuresForCustomer(Milerel.API.Core.BusinessContext BusinessContext, 
                                                                string ShipMastCustomerId, int ShipSubCustomerId, 
                                                                string BillMastCustomerId, int BillSubCustomerId, DateTime EffectiveDate, string CurrentRateStrucure, string MemberParentProduct)
        {
            return GetRateStructuresForCustomer(BusinessContext, ShipMastCustomerId, ShipSubCustomerId, BillMastCustomerId, BillSubCustomerId, EffectiveDate, CurrentRateStrucure, MemberParentProduct, (string)null);
        }

        public virtual ArrayList GetRateStructuresForCustomer(Milerel.API.Core.BusinessContext BusinessContext,
                                                                string ShipMastCustomerId, int ShipSubCustomerId, 
                                                                string BillMastCustomerId, int BillSubCustomerId, DateTime EffectiveDate, string CurrentRateStrucure, string MemberParentProduct, string MemberProductCode)
        {
            DataSet _ds = null;
            Milerel.DataAccess.RequestSet _Rs = null;
            Milerel.DataAccess.SimpleRequest _Req = null;

            System.Text.StringBuilder sb = new System.Text.StringBuilder();

            ArrayList RateStructureList = new ArrayList();


            // The function arguments are written in this order: org, org unit, bill customer and
            // sub ID, ship customer and sub ID, effective date, member parent product, member
            // product code. Text values are quoted and escaped, while the two integer sub IDs are
            // written bare.
            sb.Append("SELECT * FROM DBO.[udf_GetQualifiedRateStructures] ('");
            sb.Append(EscapeSqlText(BusinessContext.OrgId)); sb.Append("','");
            sb.Append(EscapeSqlText(BusinessContext.OrgUnitId)); sb.Append("','");
            sb.Append(EscapeSqlText(BillMastCustomerId)); sb.Append("',");
            sb.Append(BillSubCustomerId); sb.Append(",'");
            sb.Append(EscapeSqlText(ShipMastCustomerId)); sb.Append("',");
            sb.Append(ShipSubCustomerId); sb.Append(",'");
            // A DateTime.MinValue effective date is treated as unset and replaced with today's
            // server date, formatted in the invariant date format.
            if (EffectiveDate == DateTime.MinValue) { sb.Append(TIMSS.Common.Functions.InvariantDateFormat(Global.ServerDateTime.Date)); }
			else { sb.Append(TIMSS.Common.Functions.InvariantDateFormat(EffectiveDate)); }
            sb.Append("','");
            // An empty or null member product value is written as the word NULL between the
            // surrounding quotes.
            if (string.IsNullOrEmpty(MemberParentProduct)) { sb.Append("NULL"); } else { sb.Append(EscapeSqlText(MemberParentProduct)); }
            sb.Append("','");
            if (string.IsNullOrEmpty(MemberProductCode)) { sb.Append("NULL"); } else { sb.Append(EscapeSqlText(MemberProductCode)); }

            sb.Append("' ) ORDER BY SORT_ORDER ");
            sb.Append("--COUNT");

            _Rs = new Milerel.DataAccess.RequestSet();
            // The request carries the SQL as built, with no parameter list, and is flagged as a
            // UDF request before being added to the request set.
            _Req = new Milerel.DataAccess.SimpleRequest("QRS", sb.ToString(), (string)null);
            _Req.IsUdfRequest = true;

            _Rs.Add(_Req);
            _ds = Global.GetDataSet(BusinessContext, _Rs);

            // The thread-static results are cleared before the rows are examined, so no value from
            // an earlier call on this thread can carry over.
            _RateStructure = null;
            _CustomerQualificationMode = null;
            if (_ds.Tables[0].Rows.Count > 0)
            {
                string _RateStructureID = "";

                foreach (DataRow dr in _ds.Tables[0].Rows)
                {
                    // Rows arrive ordered by SORT_ORDER, and only consecutive repeats are dropped,
                    // compared case-insensitively. For example, rows A, a, B, A give the list A,
                    // B, A.
                    if (!string.Equals(dr["RATE_STRUCTURE"].ToString(), _RateStructureID, StringComparison.InvariantCultureIgnoreCase))
                    {
                        _RateStructureID = dr["RATE_STRUCTURE"].ToString();
                        RateStructureList.Add(_RateStructureID);
                    }
                }

                // The first row, which has the lowest SORT_ORDER, supplies the winning rate
                // structure and its qualification mode.
                _RateStructure = _ds.Tables[0].Rows[0]["RATE_STRUCTURE"].ToString();
                int _SortOrder;
                // If SORT_ORDER does not parse, _SortOrder stays 0.
                int.TryParse(_ds.Tables[0].Rows[0]["SORT_ORDER"].ToString(),out _SortOrder);
                _CustomerQualificationMode = _ds.Tables[0].Rows[0]["QUALIFICATION_MODE"].ToString();
                if (_ds.Tables[0].Rows.Count > 1)
                {
                    // When the first two rows name the same rate structure (case-sensitive here),
                    // the mode is forced to SHIP, overriding the mode read from the first row.
                    if (_ds.Tables[0].Rows[0]["RATE_STRUCTURE"].ToString() == _ds.Tables[0].Rows[1]["RATE_STRUCTURE"].ToString())
                    {
                        _CustomerQualificationMode = "SHIP";
                    }
                }

                // Make sure that the member price is only applied when the other customer qualifications do NOT qualify for
                // higher rate structures.
                if (_SortOrder != 1 && !string.IsNullOrEmpty(MemberProductCode) && !string.IsNullOrEmpty(CurrentRateStrucure) && !string.Equals(CurrentRateStrucure, RateStructure, StringComparison.InvariantCultureIgnoreCase))
                {
                    // This applies only with a member product code and a current rate structure
                    // that differs from the winner, when the winner's sort order is not 1. The
                    // current structure is kept if its cached sort order is smaller. For example,
                    // winner 5 and current 3 keep the current one. An uncached current structure
                    // gets 99999 and never wins.
                    if (GetRateStructureSortOrder(BusinessContext, CurrentRateStrucure) < _SortOrder)
                    {
                        _RateStructure = CurrentRateStrucure;
                    }
                }
            }
            // With no rows RateStructure and mode are left empty (null).
            return RateStructureList;
        }

		  public virtual int GetRateStructureSortOrder(Milerel.API.Core.BusinessContext BusinessContext, string RateStructure)
		  {
			  // A rate structure not found in the cache gets 99999, which ranks below any cached
			  // sort order smaller than that.
			  int _SortOrder = 99999; // set the sort order to the least priority
			  Milerel.API.Generated.GlobalDataCacheInfo.CachedRateStructure _CachedRateStructure;
			  _CachedRateStructure = Milerel.API.Generated.GlobalDataCacheInfo.CachedRateStructure.GetCachedData(BusinessContext, BusinessContext.OrgId, BusinessContext.OrgUnitId, RateStructure);
			  if (_CachedRateStructure != null)
			  {
				  _SortOrder = _CachedRateStructure.SortOrder;
			  }
			  return _SortOrder;
		  }

        /// <summary>
        /// This function that returns default rate structure as mentioned in admin rate structure screen
        /// </summary>
        /// <param name="BusinessContext"> BusinessContext object</param>
        /// <returns>Rate structure id as string</returns>
        public virtual string DefaultRateStructure(Milerel.API.Core.BusinessContext BusinessContext)
        {
            // Returns the first cached rate structure with DefaultStructureFlag set. It returns an
            // empty string when the cache list is null or no entry carries the flag.
            List<CachedRateStructure> _RateStructureList = CachedRateStructure.GetCachedData(BusinessContext, BusinessContext.OrgId,BusinessContext.OrgUnitId);
            if (_RateStructureList != null)
            {
                //Searching default rate structure flag: default rate structure
                CachedRateStructure _DefaultRateStructure = _RateStructureList.Find(x => x.DefaultStructureFlag);
                if (_DefaultRateStructure != null)
                {
                    return _DefaultRateStructure.RateStructure;
                }
            }
            else
            {
                return string.Empty;
            }
            return string.Empty;
        }

        /// <summary>
        /// This function gets the default rate structure for a product
        /// </summary>
        /// <param name="ProductId">Product Id</param>
        /// <param name="WebDefault">Flag that indicates if this is a web default context or not.</param>
        public virtual string DefaultRateStructure(Milerel.API.Core.BusinessContext BusinessContext, Int64 ProductId, bool WebDefault)
        {


            // ProductId is a number, so it goes into the filter unquoted. In web mode either flag
            // qualifies, and sorting DEFAULT_RATE_WEB_FLAG descending puts rows with the web flag
            // ahead of those with only DEFAULT_RATE_FLAG.
            string _Filter = string.Format("PRODUCT_ID = {0} ", ProductId);

            if (WebDefault)  
                _Filter += " and (DEFAULT_RATE_FLAG = 'Y' or DEFAULT_RATE_WEB_FLAG = 'Y') order by DEFAULT_RATE_WEB_FLAG desc";
            else 
                _Filter += " and DEFAULT_RATE_FLAG = 'Y'";

            return Milerel.Global.GetColumnValue(BusinessContext, "PRODUCT_RATE_CODE", "RATE_STRUCTURE", _Filter);
        }

        /// <summary>
        /// This function that returns rate structure for members
        /// </summary>
        /// <param name="BusinessContext"> BusinessContext object</param>
        /// <returns>Rate structure id as string</returns>
        public virtual string MemberRateStructure(Milerel.API.Core.BusinessContext BusinessContext)
        {
            // Same lookup as DefaultRateStructure, but it picks the first cached entry with
            // MemberPriceFlag. It returns an empty string when the list is null or no entry
            // matches.
            List<CachedRateStructure> _RateStructureList = CachedRateStructure.GetCachedData(BusinessContext, BusinessContext.OrgId, BusinessContext.OrgUnitId);
            if (_RateStructureList != null)
            {
                //Searching default rate structure flag: member rate structure
                CachedRateStructure _DefaultRateStructure = _RateStructureList.Find(x => x.MemberPriceFlag);
                if (_DefaultRateStructure != null)
                {
                    return _DefaultRateStructure.RateStructure;
                }
            }
            else
            {
                return string.Empty;
            }
            return string.Empty;
        }

        /// <summary>
        /// This function gets the default rate structure for a product
        /// </summary>
        /// <param name="ProductId">Product Id</param>
        /// <param name="RateStructure">Rate Structure</param>
        /// <param name="WebDefault">Flag that indicates if this is a web default context or not.</param>
        public virtual string GetDefaultRateCode(Milerel.API.Core.BusinessContext BusinessContext, Int64 ProductId, string RateStructure, bool WebDefault)
        {


            // The rate structure is quoted and escaped, and the product ID is written bare. The
            // WebDefault handling matches DefaultRateStructure, but this method reads RATE_CODE
            // instead of RATE_STRUCTURE.
            string _Filter = string.Format("PRODUCT_ID = {0} and RATE_STRUCTURE ='{1}'", ProductId, EscapeSqlText(RateStructure));

            if (WebDefault)  
                _Filter += " and (DEFAULT_RATE_FLAG = 'Y' or DEFAULT_RATE_WEB_FLAG = 'Y') order by DEFAULT_RATE_WEB_FLAG desc";
            else 
                _Filter += " and DEFAULT_RATE_FLAG = 'Y'";

            return Milerel.Global.GetColumnValue(BusinessContext, "PRODUCT_RATE_CODE", "RATE_CODE", _Filter);
        }

        /// <summary>
        /// Doubles single quotes so the value can be placed inside a quoted SQL literal.
        /// </summary>
        private static string EscapeSqlText(string value)
        {
            // Each single quote is doubled, so ab'c becomes ab''c, and null passes through as
            // null.
            return value == null ? null : value.Replace("'", "''");
        }

        static Logger _logger = LogManager.GetLogger("Milerel.API.Base");

    }

}
