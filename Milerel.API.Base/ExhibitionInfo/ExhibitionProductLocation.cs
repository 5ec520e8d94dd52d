/*
 * Adds rules to a generated exhibition location record that names a facility customer for an
 * exhibition product. Validation checks that the owning product is an XBT exhibition parent
 * product and that the facility customer is active. CanDelete refuses deletion while the location
 * has booths, booth requests or booth history, or is the product's primary location, and asserts
 * matching issues. Booth history is counted with a database row-count query over order details and
 * booth history for the product. SetPrimaryLocation copies this location's facility and name onto
 * the exhibition product.
 */
using System;
using System.Collections.Generic;
using System.Data;
using TIMSS.SqlObjects;
using TIMSS.Common;
using TIMSS.Enumerations;
using Milerel.API.Core;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.ExhibitionInfo;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.MembershipInfo;
using Milerel.API.Core.Validation;
using Milerel.API.Base.CustomerInfo;
using Milerel.Logging;



namespace Milerel.API.Base.ExhibitionInfo
{
    [Serializable()] 
    public class ExhibitionProductLocation : Milerel.API.Generated.ExhibitionInfo.ExhibitionProductLocation
    {
		#region Constructors
        public ExhibitionProductLocation(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        { }

        /// <summary>
        /// Basic Constructor
        /// </summary>
        public ExhibitionProductLocation()
            : base()
        { }

        /// <Summary>
        /// Containing constructor
        /// </Summary>
        /// <Param Name="Container"></Param>
        public ExhibitionProductLocation(BusinessObjectCollection Container)
            : base(Container)
        { }
        /// <Summary>
        /// Data constructor
        /// </Summary>
        /// <Param Name="Container"></Param>
        /// <Param Name="Row"></Param>
        public ExhibitionProductLocation(BusinessObjectCollection Container, DataRow Row)
            : base(Container, Row)
        { }

        /// <summary>
        /// Constructor that takes object schema
        /// </summary>
        /// <param name="Schema"></param>
        public ExhibitionProductLocation(Schema Schema)
            : base(Schema)
        { }
        #endregion
        static Logger _logger = LogManager.GetLogger("Milerel.API.Base");
        #region Properties

        /// <summary>
        /// True when GetBoothHistoryCount finds at least one history row for this product; each
        /// read runs the query again.
        /// </summary>
        public override bool IsBoothHistoryExisting
        {
            get
            {
                return (GetBoothHistoryCount() > 0);
            }
        }

        public override string FacilityName
        {
            get
            {
                // Returns null when CustomerInfo is null.
                return this.CustomerInfo != null ? this.CustomerInfo.LabelName : null;
            }
        }
        #endregion
        #region Methods
        /// <summary>
        /// Base validation runs first. The parent product check runs only when the facility
        /// customer or location changed, while the product check and the inactive facility check
        /// run every time. XBT_INACTIVE_FACILITY_CUSTOMER is raised only when a facility customer
        /// is attached and is not active.
        /// </summary>
        public override void Validate()
        {
            _logger.Debug("Start method: Validate");
            base.Validate();

            if (get_IsPropertyValueChanged("FacilityMasterCustomer") || get_IsPropertyValueChanged("FacilitySubCustomer") || get_IsPropertyValueChanged("Location"))
            {
                ValidateXBTParentProduct();
            }
            ValidateProduct();
            ValidationIssues.Assert(this.CustomerInfo != null && Milerel.API.Base.CustomerInfo.CustomerCommon.HelperObject.IsCustomerActive(this.CustomerInfo) == false, new IssueBase("XBT_INACTIVE_FACILITY_CUSTOMER", this));
            _logger.Debug("End method: Validate");

        }

        /// <summary>
        /// Only for a product of type EXHIBITION, compared without regard to case, the exhibition
        /// product's facility customer ids and location are replaced with this location's. Other
        /// product types are left alone, and the method returns true in every case.
        /// </summary>
        public override bool SetPrimaryLocation()
        {
            if (string.Equals(ProductInfo.ProductTypeCode.ToUpper(), "EXHIBITION") == true)
            {
                this.ProductInfo.ExhibitionProduct.FacilityMasterCustomer = FacilityMasterCustomer;
                this.ProductInfo.ExhibitionProduct.FacilitySubCustomer = FacilitySubCustomer;
                this.ProductInfo.ExhibitionProduct.Location = Location;
            }

            return true;
        }

        /// <summary>
        /// Checks apply only to records whose state is neither Added nor Deleted; those two states
        /// are deletable here. A location with booths, booth requests or history asserts
        /// XBT_CANNOT_DELETE_EXISTING_BOOTH_FACILITY with true; otherwise the same issue is
        /// asserted with false. The primary location test runs only if the first check passed.
        /// </summary>
        public override bool CanDelete
        {
            get
            {
                bool blnCanDelete = true;
                if (ObjectState != BusinessObjectState.Deleted && ObjectState != BusinessObjectState.Added)
                {
                    if (this.Booths.Count > 0 || this.BoothRequests.Count > 0 || this.IsBoothHistoryExisting == true)
                    {
                        ValidationIssues.Assert(true, new IssueBase("XBT_CANNOT_DELETE_EXISTING_BOOTH_FACILITY", this));
                        blnCanDelete = false;
                    }
                    else
                    {
                        ValidationIssues.Assert(false, new IssueBase("XBT_CANNOT_DELETE_EXISTING_BOOTH_FACILITY", this));
                    }

                    // detemine if location is the primary location.
                    // if so, the location cannot be deleted
                    if (blnCanDelete == true && this.ProductInfo != null && this.ProductInfo.ExhibitionProduct != null && string.Equals(this.Location, this.ProductInfo.ExhibitionProduct.Location))
                    {
                        // The primary location is the one whose name equals the exhibition
                        // product's Location, so deleting it is refused.
                        ValidationIssues.Assert(true, new IssueBase("XBT_CANNOT_DELETE_PRIMARY_FACILITY", this));
                        blnCanDelete = false;
                    }
                    else
                        ValidationIssues.Assert(false, new IssueBase("XBT_CANNOT_DELETE_PRIMARY_FACILITY", this));
                }
                return blnCanDelete;
            }
        }
        /// <summary>
        /// Raises XBT_PARENT_PRODUCT_MUST_BE_EXHIBITION unless the product type is EXHIBITION and
        /// the subsystem is XBT, both compared after upper-casing.
        /// </summary>
        public virtual void ValidateXBTParentProduct()
        {
            _logger.Debug("Start method: ValidateXBTParentProduct");
            ValidationIssues.Assert(!string.Equals(ProductInfo.ProductTypeCode.ToUpper(), "EXHIBITION") || !string.Equals(ProductInfo.Subsystem.ToUpper(), "XBT"), new IssueBase("XBT_PARENT_PRODUCT_MUST_BE_EXHIBITION", this));
            _logger.Debug("End method: ValidateXBTParentProduct");
        }

        /// <summary>
        /// Raises XBT_MUST_BE_PARENT_PRODUCT, with the product code, when the product's
        /// ParentProduct differs from its ProductCode, ignoring case. A product that is its own
        /// parent passes, and nothing is checked without product info.
        /// </summary>
        public virtual void ValidateProduct()
        {
            _logger.Debug("Start method: ValidateProduct");
            if (ProductInfo != null)
                ValidationIssues.Assert(!string.Equals(ProductInfo.ParentProduct.ToUpper(), ProductInfo.ProductCode.ToUpper()), new IssueBase("XBT_MUST_BE_PARENT_PRODUCT", this, string.Empty, new string[] { ProductInfo.ProductCode }));
            _logger.Debug("End method: ValidateProduct");
        }

        /// <summary>
        /// Counts booth history rows for orders of this product. It joins ORDER_DETAIL to
        /// ORDER_XBT_BOOTH_HISTORY on order number and line number and filters on
        /// ORDER_DETAIL.PRODUCT_ID. A failed query or an empty result gives 0.
        /// </summary>
        public virtual int GetBoothHistoryCount()
        {
            _logger.Debug("Start method: GetBoothHistoryCount");
            RowCountRequest rowRequest = null;
            TableJoin sqlTableJoin = null;
            IQueryResult iResult = null;
            rowRequest = new RowCountRequest("TotalBoothHistoryCount");
            rowRequest.Tables.Add("ORDER_DETAIL");
            rowRequest.Tables.Add("ORDER_XBT_BOOTH_HISTORY");            
            sqlTableJoin = new TableJoin("OD_OXBH", "ORDER_DETAIL", "ORDER_XBT_BOOTH_HISTORY");
            sqlTableJoin.ColumnJoins.Add("ORDER_NO", "ORDER_NO");
            sqlTableJoin.ColumnJoins.Add("ORDER_LINE_NO", "ORDER_LINE_NO");            
            rowRequest.TableJoins.Add(sqlTableJoin);            
            rowRequest.QueryParameters.Add("ORDER_DETAIL", "PRODUCT_ID", "PRODUCT_ID", this.ProductId.ToString());
            iResult = Global.App.Execute(this.BusinessContext, rowRequest);
            if (iResult.Success && iResult.DataSet.Tables[0].Rows.Count > 0)
            {
                _logger.Debug("End method: GetBoothHistoryCount");
                return Convert.ToInt32(iResult.DataSet.Tables[0].Rows[0][0]);
            }
            else
            {
                _logger.Debug("End method: GetBoothHistoryCount");
                return 0;
            }                
        }

        /// <summary>
        /// Reports a duplicate when a booth in Added state shares its number with another booth in
        /// the collection, e.g. a stored booth 101 and a new booth 101. Duplicates among stored
        /// booths alone are not reported, and the loop stops at the first match.
        /// </summary>
        public virtual bool IsBoothDuplicate()
        {
            _logger.Debug("Start method: IsBoothDuplicate");
            bool blnDuplicate = false;
            ExhibitionProductBooths booths = this.Booths;
            List<Milerel.API.Generated.ExhibitionInfo.ExhibitionProductBooth> lstBooths = null;
            foreach (ExhibitionProductBooth oExhibitionProductBooth in booths)
            {
                if (oExhibitionProductBooth.ObjectState == BusinessObjectState.Added)
                {
                    lstBooths =  booths.FindAll(x => x.BoothNumber == oExhibitionProductBooth.BoothNumber);
                    if (lstBooths.Count > 1)
                    {
                        blnDuplicate = true;
                        break;
                    }
                }
            }
            _logger.Debug("End method: IsBoothDuplicate");
            return blnDuplicate;
        }
        #endregion
    }
}
