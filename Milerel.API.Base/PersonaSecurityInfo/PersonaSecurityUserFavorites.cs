/*
 * Adds a product to the current user's favorites of a given type, but only when exactly one
 * product matches the caller's filters and the user does not already hold it under that type.
 * AddToFavorite first clears earlier favorite issues, then asks GetProductsToBeAdded for a {row
 * count, product id} pair. It then checks for a duplicate with IsFavoriteRecordAlreadyExists, and
 * only if that check passes does it append a new item. Every rejection is recorded as an issue on
 * the collection's ValidationIssues rather than thrown. ClearIssues is shared by AddToFavorite and
 * Validate, so issues from one rejected request do not carry into the next call.
 */
using System;
using System.Data;
using System.Collections.Generic;

using Milerel.API.Core;
using Milerel.API.Core.Validation;

using Milerel.API.Generated;
using Milerel.API.Generated.PersonaSecurityInfo;
using TIMSS.Common;
using TIMSS.Enumerations;
using Milerel.API.Generated.ProductInfo;
using Milerel.DataAccess;
using Milerel.Logging;

namespace Milerel.API.Base.PersonaSecurityInfo
{
    [Serializable()]
    public class PersonaSecurityUserFavorites : Milerel.API.Generated.PersonaSecurityInfo.PersonaSecurityUserFavorites
    {
        private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");


        #region Constructor Region
        public PersonaSecurityUserFavorites(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {

        }

        /// <summary>
        /// Constructor when creating a new object from scratch in the code
        /// </summary>
        public PersonaSecurityUserFavorites()
            : base()
        {

        }

        /// <summary>
        /// Constructor when creating a new Collection.
        /// </summary>
        /// <param name="UserId">User Id.</param>
        /// <param name="OrgId">Org Id.</param>
        /// <param name="OrgUnitId">OrgUnit Id.</param>
        public PersonaSecurityUserFavorites(string UserId, string OrgId, string OrgUnitId) : base(UserId, OrgId, OrgUnitId) { }

        /// <summary>
        /// Constructor when creating a new object in a Collection
        /// </summary>
        /// <param name="Name"> The query name of the collection.</param>
        /// <param name="ParentObject"> The parent object of the collection.</param>
        public PersonaSecurityUserFavorites(string Name, BusinessObject ParentObject) : base(Name, ParentObject) { }
        #endregion

        #region Business Logic Region

        /// <summary>
        /// Adds the given product as persona security favorite
        /// </summary>
        /// <param name="favoriteType">The favorite type</param>
        /// <param name="subsystem">The product subsystem</param>
        /// <param name="productCode">The product code</param>
        /// <param name="parentProduct">The product parent product</param>
        public override void AddToFavorite(string favoriteType, string subsystem, string productCode, string parentProduct)        
        {            
            // Runs before any lookup so that only the outcome of this request can be left on the
            // collection.
            this.ClearIssues();
            // Element 0 is the number of matching product rows and element 1 is the product id,
            // which is 0 unless exactly one row matched.
            long[] productsToBeAdded = this.GetProductsToBeAdded(subsystem, productCode, parentProduct);
            // A count above 1 means the filters are ambiguous; for example, giving only a
            // subsystem that has three active products yields {3, 0} and raises
            // REFINE_FILTER_ISSUE. The condition is the constant true, so the issue is recorded
            // with no further check.
            if (productsToBeAdded.Length > 0 && productsToBeAdded[0] > 1)
            {
                this.ValidationIssues.Assert(true, new IssueBase("REFINE_FILTER_ISSUE", null, null, null));
            }
            else if (productsToBeAdded[1] == 0)
            {
                // Counts above 1 were handled above, so an id of 0 here means no valid, active
                // product matched the filters.
                this.ValidationIssues.Assert(true, new IssueBase("NO_PRODUCT_FOUND_ISSUE", null, null, null));
            }
            else if (IsFavoriteRecordAlreadyExists(favoriteType, productsToBeAdded[1]))
            {
                // A product the user already has under this favorite type is not added a second
                // time.
                this.ValidationIssues.Assert(true, new IssueBase("FAVORITE_RECORD_ALREADY_EXISTS_ISSUE", null, null, null));
            }
            else
            {
                
                // Sets only the user, product and type on the new item; the sort order stays unset
                // here.
                Milerel.API.Generated.PersonaSecurityInfo.PersonaSecurityUserFavorite favorite = this.Add();
                favorite.PersonaSecurityUserId = this.BusinessContext.UserId;
                favorite.ProductId = productsToBeAdded[1];
                favorite.FavoriteTypeCode = favoriteType;                
            }
        }

        /// <summary>
        /// Removing the favorite issues first keeps a rejected AddToFavorite from failing a later
        /// save of the collection.
        /// </summary>
        protected override bool Validate()
        {
            this.ClearIssues();
            return base.Validate();
        }

        protected virtual Int64[] GetProductsToBeAdded(string subsystem, string productCode, string parentProduct)
        {
            Int64 productID = 0;

            // Every search is limited to the context's organization and org unit and to products
            // whose valid flag is Y and status code is A.
            string condition = string.Format("ORG_ID={0} and ORG_UNIT_ID={1} and VALID_FLAG='Y' AND PRODUCT_STATUS_CODE='A'", Functions.QuoteString(this.BusinessContext.OrgId), Functions.QuoteString(this.BusinessContext.OrgUnitId));


            // Each non-empty argument narrows the query by one more equality, and empty ones are
            // skipped. If all three are empty, every valid, active product in the org unit
            // matches, which usually ends in REFINE_FILTER_ISSUE.
            if (!String.IsNullOrEmpty(subsystem))
            {
                condition = String.Format("{0} and SUBSYSTEM={1}", condition, Functions.QuoteString(subsystem));
            }
            if (!String.IsNullOrEmpty(productCode))
            {
                condition = String.Format("{0} and PRODUCT_CODE={1}", condition, Functions.QuoteString(productCode));
            }
            if (!String.IsNullOrEmpty(parentProduct))
            {
                condition = String.Format("{0} and PARENT_PRODUCT={1}", condition, Functions.QuoteString(parentProduct));
            }

            SelectRequest select = new SelectRequest();
            select.AddTable("PRODUCT", "");
            select.AddColumn("PRODUCT_ID");
            select.AddCondition(condition);

            DataSet ds = Common.ReturnDataTableQuery(select,this.BusinessContext);            
            // The id is read only when exactly one row came back, so two matches give {2, 0} and
            // none give {0, 0}.
            if (ds != null && ds.Tables.Count > 0 && ds.Tables[0].Rows.Count == 1)
            {
                productID = Convert.ToInt64(ds.Tables[0].Rows[0]["PRODUCT_ID"]);
            }

            return new Int64[] { ds.Tables[0].Rows.Count, productID };
        }

        /// <summary>
        /// Checks whether the favorite already exists for the given favorite type and the product id
        /// </summary>
        /// <param name="favoriteType">The favorite type</param>
        /// <param name="productID">The product ID</param>
        /// <returns>True or false</returns>
        protected virtual bool IsFavoriteRecordAlreadyExists(string favoriteType, Int64 productID)
        {
            Boolean isFavoriteItemExist = false;
            SelectRequest selectRequest = new SelectRequest();

            DataSet dataSet = null;
            // Counts the user's rows that have this type and product id; any exception during the
            // query is reported as false, meaning the favorite does not exist.
            try
            {
                selectRequest.AddTable("PSM_USER_FAVORITE", "");
                selectRequest.AddColumn("count(*)");
                selectRequest.AddCondition("PSM_USER_ID=" + Functions.QuoteString(this.BusinessContext.UserId));
                selectRequest.AddCondition("FAVORITE_TYPE_CODE=" + Functions.QuoteString(favoriteType));
                selectRequest.AddCondition("PRODUCT_ID=" + Functions.QuoteString(productID.ToString()));
                dataSet = Common.ReturnDataTableQuery(selectRequest, this.BusinessContext);               
              
                return (dataSet != null && dataSet.Tables.Count == 1 && Convert.ToDouble(dataSet.Tables[0].Rows[0][0]) > 0);
            }
            catch (Exception)
            {
                return isFavoriteItemExist;
            }
            finally
            {
                // Clears and disposes the data set on every path, including the early return from
                // inside the try and the catch.
                if (dataSet != null)
                {
                    dataSet.Clear();
                    dataSet.Dispose();
                }

                dataSet = null;
                selectRequest = null;
            }
        }

        /// <summary>
        /// Method to clear validation error added with respect to Favorite. 
        /// </summary>
        protected virtual void ClearIssues()
        {
            // Keys are built with a null object to match the issues created with a null object in
            // AddToFavorite.
            this.ValidationIssues.Remove(IssueBase.GetIssueKey("NO_PRODUCT_FOUND_ISSUE", null, null));
            this.ValidationIssues.Remove(IssueBase.GetIssueKey("REFINE_FILTER_ISSUE", null, null));
            this.ValidationIssues.Remove(IssueBase.GetIssueKey("FAVORITE_RECORD_ALREADY_EXISTS_ISSUE", null, null));
        }
        #endregion


    }
}
