using System;
using System.Data;
using System.Collections.Generic;
using System.Linq;

using Milerel.API.Core;
using Milerel.API.Core.Validation;

using Milerel.API.Generated;
using Milerel.API.Generated.PersonaSecurityInfo;
using TIMSS.Common;
using TIMSS.Enumerations;
using Milerel.API.Generated.ProductInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;

using Milerel.DataAccess;
using Milerel.Logging;

namespace Milerel.API.Base.PersonaSecurityInfo
{
    /// <summary>
    /// One favourite product of a user. New entries get the next sort order, and validation
    /// enforces the per-type limit and swaps sort orders on reordering.
    /// </summary>
    [Serializable()]
    public class PersonaSecurityUserFavorite : Milerel.API.Generated.PersonaSecurityInfo.PersonaSecurityUserFavorite
    {
        //Logger class part of Logging namespace
        private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");

        #region Constructor Region
        /// <summary>
        /// Constructor when creating a new object from scratch in the code
        /// </summary>
        public PersonaSecurityUserFavorite()
            : base()
        {

        }

        /// <summary>
        /// Constructor when creating a new object in a Collection
        /// </summary>
        /// <param name="Container"></param>
        public PersonaSecurityUserFavorite(BusinessObjectCollection Container) : base(Container) { }

        /// <summary>
        /// Constructor for when creating business objects from Query results
        /// </summary>
        /// <param name="Container"></param>
        /// <param name="Row"></param>
        public PersonaSecurityUserFavorite(BusinessObjectCollection Container, DataRow Row) : base(Container, Row) { }

        /// <summary>
        /// Constructor when you need a detached business object 
        /// You should always prefer to use the other constructors 
        /// (with a Container) if one is available
        /// </summary>
        /// <param name="Schema"></param>
        public PersonaSecurityUserFavorite(Schema Schema) : base(Schema) { }

        public PersonaSecurityUserFavorite(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {

        }

        #endregion

        #region Business Logic Region

        /// <summary>
        /// Gets the Filter criteria for FilterForRelatedObjectsOnUpdate
        /// </summary>
        protected override Filter FilterForRelatedObjectsOnUpdate
        {
            // Only a change to sort order selects related rows: same type, same user, at the new
            // sort order.
            get
            {
                if (get_IsPropertyValueChanged(PersonaSecurityUserFavoriteConstants.SortOrder))
                {
                    Filter filter = new Filter(this.Schema);
                    filter.Add(PersonaSecurityUserFavoriteConstants.FavoriteTypeCode, this.FavoriteTypeCode);
                    filter.Add(PersonaSecurityUserFavoriteConstants.PersonaSecurityUserId, this.PersonaSecurityUserId);
                    filter.Add(PersonaSecurityUserFavoriteConstants.SortOrder, this.SortOrder.ToString());
                    return filter;
                }
                return null;
            }
        }

        //Total Count(from DB) of favorite items in the persona security 
        protected Int32 ExistingRecordCount { get; set; }

              
        /// <summary>
        /// Before Validate Method to check if the user adding favorites exceeds the maximum favorite limit
        /// </summary>
        public override void BeforeValidate()
        {
            // A sort order of 0 on a new favourite means none was given, so the next free one is
            // assigned.
            base.BeforeValidate();

            if (IsNewObjectFlag)
            {
                // Element 0 is the highest stored sort order (0 when none) and element 1 is the
                // number of stored rows.
                Int32[] existingSortOrder = this.GetMaxSortOrderFromDB(FavoriteTypeCode);
                ExistingRecordCount = existingSortOrder[1];

                Int32 sortOrder = existingSortOrder[0];
                // New entries not yet saved in the same container also count, so two adds in one
                // batch get distinct orders.
                if (Container.Count > 1)
                {
                    // Example: stored max 3 and unsaved container max 5 give this entry sort order
                    // 6.
                    Int32 maxSortOrder = Container.Max(a => ((PersonaSecurityUserFavorite)a).SortOrder);
                    if (sortOrder < maxSortOrder)
                    {
                        sortOrder = maxSortOrder;
                    }
                }
                if (SortOrder == 0)
                {
                    SortOrder = sortOrder + 1;
                }
            }
        }

        /// <summary>
        /// Clears its own issue keys before re-checking them so repeated validation does not pile
        /// up stale issues.
        /// </summary>
        public override void Validate()
        {

            _logger.Debug("Start method: Validate");
            base.Validate();
            ValidationIssues.Remove(IssueBase.GetIssueKey("INVALID_PRODUCT_ID", this, null));
            ValidationIssues.Remove(IssueBase.GetIssueKey("FAVORITE_REACHED_LIMIT_ISSUE", this, null));

            if (IsNewObjectFlag)
            {
                // Only new favourites are checked against the limit and for a valid, active
                // product.
                ValidateLimit();
                ValidationIssues.Assert(!(this.Product != null && this.Product.ValidFlag == true && this.Product.ProductStatusCode.Equals("A", StringComparison.OrdinalIgnoreCase)), new IssueBase("INVALID_PRODUCT_ID", null, null, null));

            }
            // On reorder, the sibling that held the new position takes this row's old position.
            if (!IsNewObjectFlag && get_IsPropertyValueChanged(PersonaSecurityUserFavoriteConstants.SortOrder))
            {
                Int32 originalSortOrder = Convert.ToInt32(this.get_GetOriginalPropertyValue(PersonaSecurityUserFavoriteConstants.SortOrder));
                // Matches same type and same sort order but a different product, so this row never
                // matches itself.
                PersonaSecurityUserFavorite other = Container.Find(a => ((PersonaSecurityUserFavorite)(a)).SortOrder == this.SortOrder &&
                    ((PersonaSecurityUserFavorite)(a)).FavoriteTypeCode.Equals(this.FavoriteTypeCode, StringComparison.OrdinalIgnoreCase) && !((PersonaSecurityUserFavorite)(a)).ProductId.Equals(this.ProductId)) as PersonaSecurityUserFavorite;

                // A sibling whose sort order was already changed keeps it, so a move made on both
                // rows is not undone.
                if (other != null)
                {
                    // Swap sort order
                    if (!other.get_IsPropertyValueChanged(PersonaSecurityUserFavoriteConstants.SortOrder))
                    {
                        other.SortOrder = originalSortOrder;
                    }
                }
            }
            _logger.Debug("End method: Validate");
        }

        /// <summary>
        /// Gets the subsystem of the product
        /// </summary>
        public override string Subsystem
        {
            get
            {
                // Returns empty when the product cannot be loaded, instead of null.
                return this.Product == null ? string.Empty : this.Product.Subsystem;
            }
        }

        /// <summary>
        /// Gets the parent product of the product
        /// </summary>
        public override string ParentProduct
        {
            get
            {
                return this.Product == null ? string.Empty : this.Product.ParentProduct;
            }
        }

        /// <summary>
        /// Gets the product code of the product
        /// </summary>
        public override string ProductCode
        {
            get
            {
                return this.Product == null ? string.Empty : this.Product.ProductCode;
            }
        }

        /// <summary>
        /// Gets the product long name of the product
        /// </summary>
        public override string ProductLongName
        {
            get
            {
                return this.Product == null ? string.Empty : this.Product.LongName;
            }
        }

        /// <summary>
        /// Validates the favorite limit setting
        /// </summary>
        protected virtual void ValidateLimit()
        {
            if (IsNewObjectFlag)
            {
                // Favourite type limits come from the ORD FAVORITE_TYPE application codes; Option1
                // holds the maximum.
                List<CachedApplicationCode> applicationCode = CachedApplicationCode.GetCachedData(this.BusinessContext, "ORD", "FAVORITE_TYPE");               
                // A missing type, a missing code or a non-numeric Option1 leaves the limit at 0,
                // which blocks every new favourite.
                Int32 limit = 0;

                if (!String.IsNullOrEmpty(this.FavoriteTypeCode))
                {
                    var applicationCodeBO = applicationCode.Find(a => a.Code.Equals(this.FavoriteTypeCode, StringComparison.OrdinalIgnoreCase));
                    if (applicationCodeBO != null && !String.IsNullOrEmpty(applicationCodeBO.Option1))
                    {
                        Int32.TryParse(applicationCodeBO.Option1, out limit);
                    }
                }

                // Example: limit 10 with 10 stored rows raises the issue; with 9 stored rows it
                // passes.
                ValidationIssues.Assert((limit - ExistingRecordCount <= 0), new IssueBase("FAVORITE_REACHED_LIMIT_ISSUE", this, null, null));
            }
        }

        /// <summary>
        /// Gets the max sort order and the record count for the given favorite type from the db
        /// </summary>
        /// <param name="favoriteType">The favorite type</param>
        /// <returns>Integer</returns>
        protected virtual Int32[] GetMaxSortOrderFromDB(string favoriteType)
        {
            // Counts and finds the maximum sort order only for this user and favourite type.
            SimpleRequest request = new SimpleRequest("maxSortOrder", String.Format("Select max(sort_Order),count(1) From PSM_USER_FAVORITE Where PSM_USER_ID={0} and FAVORITE_TYPE_CODE={1}", Functions.QuoteString(this.BusinessContext.UserId), Functions.QuoteString(favoriteType)));
            DataSet dataset = Common.ReturnDataTableQuery(request, this);
            // A NULL maximum, meaning no rows yet, becomes 0; the count also defaults to 0 when
            // the query returns nothing.
            Int32[] returnValue = new Int32[] { dataset != null && dataset.Tables.Count > 0 && dataset.Tables[0].Rows.Count == 1 && !(Convert.IsDBNull(dataset.Tables[0].Rows[0][0])) ? Convert.ToInt32(dataset.Tables[0].Rows[0][0]) : 0, (dataset != null && dataset.Tables.Count > 0 && dataset.Tables[0].Rows.Count == 1 ? Convert.ToInt32(dataset.Tables[0].Rows[0][1]) : 0) };
            return returnValue;
        }

        #endregion
    }
}
