using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Runtime.Serialization;
using System.Linq;
using System.Text;

using Milerel.API.Core;
using Generated = Milerel.API.Generated;
using Global = Milerel.Global;
using SqlObject = TIMSS.SqlObjects;
using Enumerations = TIMSS.Enumerations;

namespace Milerel.API.Base.OrderInfo
{
	using Common = TIMSS.Common;
	#region Class "OrderMaster"
	/// <summary>End-user customizable business logic class that overrides the
	/// generated code.</summary>
	[Serializable()]
	public partial class OrderMaster : Generated.OrderInfo.OrderMaster
	{
        //Excluded Product handling
        private bool IsDetailErrorExists = false;
        //Excluded Product handling
        private OrderDetail _ParentDetail = null;
        private OrderDetail _SubProductDetail = null;
        private Enumerations.OrderInfo.AddType _TypeOfLineAdded = Enumerations.OrderInfo.AddType.Packge;
        private Generated.FundRaisingInfo.FundRaisingCustomer _FundRaisingBillCustomer = null;
        private ArrayList _ComponentList = null;
        private bool _IsAppendToComponentList = false;
        private Hashtable _UsedInventoryDetails = new Hashtable();
        private OrderMasters _ParentContainer = null;
        private Nullable<bool> _IsPaymentReceived = null;
        private string _RateCodePackageLineToRemove = null;
        private bool _IsRateStructureAutoChanged = false;
        private System.Collections.ArrayList _QualifiedRateStructures = null;
        private bool _IsOrderCurrencyLocked = false; 
        private Hashtable _PreviousShipAmounts = null;
        //USPS Ground Advantage 
        private Hashtable _ProductComponentWaiveShipping;
		private Generated.DatabaseInfo.Functions.TableValued.GetCustomerInfoForOrderOutput _customerInfoForOrder = null;
		private List<Generated.GlobalDataCacheInfo.CachedOrderFreeShipping> _freeShippingQualifications;
		private bool _isOrderEligibleForFreeShippingDetermined = false;
		private bool _isOrderEligibleForFreeShipping = false;
        private bool _IsProformaINVLineDeletedAndNeedsFarTxnUpdate;
        private string _LockedCurrencyBeforeDelete;
        private bool _TransferedToAlternateEditionExists;
        private bool isFilledCustomerInfo = false;
        private bool DeteleMessageRaised = false;

        #region Blanket PO related
        private Hashtable _MeetingAlreadyRegistered = null;
        #endregion Blanket PO related

        #region constructors
        /// <summary>This method supports the .NET Framework infrastructure and is not intended to be used directly from your code.</summary>
		public OrderMaster(SerializationInfo info, StreamingContext context) : base(info, context) { }
		/// <summary>Default constructor</summary>
		public OrderMaster() { }

		/// <summary>Creates a new OrderMaster instance with the specified container.</summary>
		/// <param name="Container">The OrderMaster container.</param>
		public OrderMaster(BusinessObjectCollection Container)
			: base(Container)
		{ }

		/// <summary>Creates a new OrderMaster instance with the specified container.</summary>
		/// <param name="Container">The OrderMaster container.</param>
		/// <param name="Row">The DataRow.</param>
		public OrderMaster(
			BusinessObjectCollection Container, DataRow Row)
			: base(Container, Row)
		{ }

		/// <summary>Creates a new instance of item with the specified Schema.</summary>
		/// <param name="Schema">The OrderMaster Schema.</param>
		public OrderMaster(Schema Schema)
			: base(Schema)
		{ }
        #endregion constructors


        #region "OrderMaster Methods"

        #region "Add Products"

        /// <summary>
        /// Overload of AddProduct
        /// </summary>
        /// <param name="productId">productId</param>
        /// <returns>Integer.</returns>
        public override int AddProduct(long productId)
        {
            return AddProduct(productId, string.Empty, 0, 1);
        }

        /// <summary>
        /// Overloads the AddProduct method
        /// </summary>
        /// <param name="productId">Product Id.</param>
        /// <param name="quantity">Quantity</param>
        /// <returns>Integer.</returns>
        public override int AddProduct(long productId, int quantity)
        {
            return AddProduct(productId, string.Empty, 0, quantity);
        }


        public override int AddProduct(long productId, string shipMasterCustomerId, int shipSubCustomerId)
        {
            return AddProduct(productId, shipMasterCustomerId, shipSubCustomerId, 1);
        }

        /// <summary>
        /// Normal add product
        /// </summary>
        /// <param name="productId"></param>
        /// <param name="shipMasterCustomerId"></param>
        /// <param name="shipSubCustomerId"></param>
        /// <param name="quantity"></param>
        /// <returns></returns>
        public override int AddProduct(long productId, string shipMasterCustomerId, int shipSubCustomerId, int quantity)
        {
            int CntBefore;
            ArrayList LinesAdded = new ArrayList();

            // When a POS batch is required, nothing is added and 0 is returned; 0 also means
            // failure in every other path.
            if (this.POSBatchRequired())
                return 0;

            CntBefore = this.Details.Count;

            //Create lavel one detail
            if (!CreateParentLine(productId, shipMasterCustomerId, shipSubCustomerId, quantity))
                return 0;

            LinesAdded.Add(this._ParentDetail.OrderLineNumber);

            //Add components
            LinesAdded.AddRange(CreateAdditionalLines(this._ParentDetail));

           //Apply Coupon to details - Order level Skip after Create products rule
            this.ApplyOrderLevelCouponToDetails(LinesAdded);

            //Get the amount for the component packages if both masters are present - order is Saved
            if (this.BillMasterCustomerId.Length > 0 && this.ShipMasterCustomerId.Length > 0)
            {
                if (this.ComputeAmountForDetails() == false)
                    return 0;
            }

			//Return the line number from the parent if available
			if (this._ParentDetail != null)
                return this._ParentDetail.OrderLineNumber;

            return 0;

        }

        public override int AddSubProduct(long productId, int parentOrderLine)
        {
            return AddSubProduct(productId, parentOrderLine, string.Empty, 0, 1);
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="productId"></param>
        /// <param name="parentOrderLine"></param>
        /// <param name="shipMasterCustomerId"></param>
        /// <param name="shipSubCustomerId"></param>
        /// <param name="quantity"></param>
        /// <returns></returns>
        public override int AddSubProduct(long productId, int parentOrderLine, string shipMasterCustomerId, int shipSubCustomerId, int quantity)
        {
            int CntBefore;
            ArrayList LinesAdded = new ArrayList();

            CntBefore = this.Details.Count;

            //create level 3 detail line
            if (this.CreateSubLine(parentOrderLine, productId, shipMasterCustomerId, shipSubCustomerId, quantity) == false)
            {
                // The failure path clears shared state so the next add does not inherit a stale
                // parent or error flag.
                IsDetailErrorExists = false;
                _ParentDetail = null;
                return 0;
            }


            //Add to list of lines created
            LinesAdded.Add(this._SubProductDetail.OrderLineNumber);

            //Add components
            LinesAdded.AddRange(CreateAdditionalLines(this._SubProductDetail));


            //Apply Coupon to details
            this.ApplyOrderLevelCouponToDetails(LinesAdded);

            

            //Gets ammounts for thhe new subline details
            if (this.ComputeAmountForDetails() == false)
                return 0;

			//Return the line number from the parent if available
			if (this._SubProductDetail != null)
                return this._SubProductDetail.OrderLineNumber;

            return 0;

        }

        /// <summary>
        /// Create a new line in orrder details.
        /// This method does not set the parent detail.
        /// </summary>
        /// <param name="productId">product it</param>
        /// <returns>True if the new line was filled.</returns>
        public virtual bool CreateParentLine(long productId, string shipMasterCustomerId, int shipSubCustomerId,int quantity)
        {
            OrderDetail NewDetailLine = null;

            //Add a new empty line to the order details
            NewDetailLine = (OrderDetail)this.Details.Add();

            // _ParentDetail is set before filling because FillNewOrderLine and the component
            // expansion read it.
            this._ParentDetail = NewDetailLine;
            this._TypeOfLineAdded = Enumerations.OrderInfo.AddType.Packge;

            //Fill the new added line with -
            //Product header details
            //Subsytem specific details.
            return this.FillNewOrderLine(NewDetailLine, productId, shipMasterCustomerId, shipSubCustomerId, quantity);
        }

        /// <summary>
        /// Create a new line as sub line for a package.
        /// </summary>
        /// <param name="productId">Product id to be added as part of package with id = parentOrderLine</param>
        /// <param name="parentOrderLine">Package line to add new product to..</param>
        public virtual bool CreateSubLine(int parentOrderLine, long productId, string shipMasterCustomerId, int shipSubCustomerId,int quantity)
        {
            //Get a reference to the parent package detail.
            OrderDetail oParentDetail = this.GetParentDetail(parentOrderLine);

            // A missing parent line raises a validation issue; a later success removes the same
            // issue key.
            if (oParentDetail == null)
            {
                // Parent line validation.
                base.ValidationIssues.Assert(true,
                    new Milerel.API.Core.Validation.IssueBase(
                            "ORD_CREATE_NEW_SUBLINE_ISSUE", this, "ParentDetail"));
                return false;
            }
            else
                base.ValidationIssues.Remove(Milerel.API.Core.Validation.IssueBase.GetIssueKey(
                            "ORD_CREATE_NEW_SUBLINE_ISSUE", this, "ParentDetail"));


            this._ParentDetail = oParentDetail;
            //Set Indicator for an additional line created
            this._TypeOfLineAdded = Enumerations.OrderInfo.AddType.ComponentLine;

            //Add a new empty line to the  details
            this._SubProductDetail = (OrderDetail)this.Details.Add();

            //Fill the new added line with -
            //Product header details
            //Subsytem specific details.
            return this.FillNewOrderLine(this._SubProductDetail, productId, shipMasterCustomerId, shipSubCustomerId,quantity);
        }

        /// <summary>
        /// This method fills info.  in a new OrderDetail object.
        /// </summary>
        /// <returns>Order Detail bus. objectg.</returns>
        public virtual bool FillNewOrderLine(OrderDetail newLine, long productId, 
            string shipMasterCustomerId, int shipSubCustomerId, int quantity)
        {

            //Set productid
            newLine.ProductId = productId;

                        //Set Order date from order header.
            newLine.OrderDate = newLine.GetOrderDate();

            if (string.IsNullOrEmpty(shipMasterCustomerId) && this._TypeOfLineAdded == Enumerations.OrderInfo.AddType.ComponentLine)
            {
                this.SetShipCustomerInfo(newLine);
            }
            else if (!this.SetShipCustomerInfo(newLine, shipMasterCustomerId, shipSubCustomerId))
            {
                return false;
            }

            //Set Product Header details,  Product Type code from the product bus. object.
            this.SetProductInfo(newLine);

            //Get the order quantity.
            if (this._TypeOfLineAdded == Enumerations.OrderInfo.AddType.ComponentLine)
            {
                if (Common.Utilities.StringsEqual(_ParentDetail.Subsystem, OrderConstants.FAC.ToString()))
                {
                    // Lines under a FAC parent are always quantity 1, whatever the parent
                    // quantity.
                    newLine.OrderQuantity = 1;
                }
                else if (_ParentDetail.LineTypeCode == LineType.PACKAGE && 
                    Common.Utilities.StringsEqual(_ParentDetail.Product.PackageSelectionTypeCode,"SELECT"))
                {
                    Milerel.API.Generated.ProductInfo.ProductComponent oProductComponent = _ParentDetail.Product.Components.Find(o => o.ComponentProductId == productId);
                    if (oProductComponent != null)
                    {
                        // For SELECT packages the quantity is the parent quantity times the
                        // component quantity, so 2 packages with 3 each gives 6. A SPECIFIC rate
                        // method also copies the component's rate.
                        newLine.OrderQuantity = _ParentDetail.OrderQuantity * oProductComponent.ComponentQuantity;

                        if (Common.Utilities.StringsEqual(oProductComponent.RateMethodCode, "SPECIFIC"))
                        {
                            newLine.RateStructure = oProductComponent.RateStructure;
                            newLine.RateCode = oProductComponent.RateCode;
                        }
                        newLine.RateMethodCode = oProductComponent.RateMethodCode;
                    }
                    else
                    {
                        newLine.OrderQuantity = _ParentDetail.OrderQuantity;
                    }
                }
                else
                {
                    newLine.OrderQuantity = _ParentDetail.OrderQuantity;
                }
            }
            else
            {
                // A zero or negative quantity on a top-level line becomes 1.
                newLine.OrderQuantity = quantity <= 0 ? 1 : quantity;
            }

            if (!newLine.IsProductValid())
                return false;

            if (!newLine.SetProductDefaults())
            {
                return false;
            }

            //Retrieve the amount computed for the detail based on the rate structure/cod.
            if (!newLine.SetPricing())
            {
                return false;
            }
            // set the subsystem values
            if (!this.SetSubSystemValues(newLine))
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// New method to create component lines
        /// </summary>
        /// <param name="oParentDetail"></param>
        /// <returns></returns>
        public virtual ArrayList CreateAdditionalLines(OrderDetail oParentDetail)
        {
            int LineNo = 0;
            ArrayList AllLinesCreated = new ArrayList();
            ArrayList ComponentLinesAdded = new ArrayList();

            LineNo = oParentDetail.OrderLineNumber;

            //Get the BOM for the product
            ComponentLinesAdded = GetComponentOrderDetails(oParentDetail, oParentDetail.ProductId, LineNo);

            if (ComponentLinesAdded != null)
            {
                AddNewLinesFromComponents(ref AllLinesCreated, ref ComponentLinesAdded, ref LineNo);
            }

            // Only membership parents pull in zip-linked products, numbered after the last
            // component line.
            if (oParentDetail.Subsystem == OrderConstants.MBR.ToString())
            {
                ComponentLinesAdded = AddZipLinkedProducts(oParentDetail, LineNo);
                if (ComponentLinesAdded.Count > 0)
                {
                    AddNewLinesFromComponents(ref AllLinesCreated, ref ComponentLinesAdded, ref LineNo);
                }
            }
            return AllLinesCreated;
        }

        #endregion "Add Products"

        #region "Post Order"
        /// <summary>
        /// This method is called from a Save trigger. Subsystem specific Business logic is invoked at Save time.
        /// </summary>
        public virtual void CreateSubDetailData()
        {
            //Payment schedules must be created for the order because this new method under Order Master will only pick details 
			//which are new  - so payment schedules chanage in the orderdetails must be done separetaly 


            //Loop through details and invoke subsystem operation
            foreach (OrderDetail currentDetailLine in this.Details)
            {
                //Certain operations need to be achieved for new lines this is checked to avoid running the logic  
                //for already saved detail lines when another detail is added.
                if (currentDetailLine.IsNewObjectFlag)
                {
                    //Updated logic for booth creation
                    if (currentDetailLine.Subsystem == OrderConstants.XBT.ToString())
                    {
                        currentDetailLine.CreateExhibitionBoothProduct();

                        if (Common.Utilities.StringsEqual(currentDetailLine.ProductTypeCode, ProductType.SHARE))
                        {
                            CopyBoothInformationToShareBooth(currentDetailLine);
                        }
                    }


                    //If this is a special product then add the information..
                    if (currentDetailLine.Product != null && currentDetailLine.Product.IsDonationFlag == true)
                        currentDetailLine.AddOrderFundRaisingDetail();

                    //Create payment schedules.
                    if (currentDetailLine.BaseTotalAmount > Decimal.Zero)
                    {
                        //Exhibitions has a different way of creating Payment schedules so handle that.
                        if (currentDetailLine.Product.PaymentSchedules.Expand().Count > 0)
                            currentDetailLine.CreateExhibitionPaymentSchedule();
                        else
                            if (currentDetailLine.IsNewObjectFlag == false || String.IsNullOrEmpty(currentDetailLine.TransferFromOrder))
                                currentDetailLine.CreatePaymentSchedule(currentDetailLine.PayFrequencyCode,
                                                                        currentDetailLine.CycleBeginDate, 0);
                    }

                    if (currentDetailLine.Subsystem == OrderConstants.ADV.ToString())
                    {
                        // Advertising lines always get an advertising detail row if none exists.
                        if (currentDetailLine.OrderAdvertisingDetail == null)
                            ((Milerel.API.Generated.OrderInfo.OrderAdvertisingDetails)currentDetailLine.Children["OrderAdvertisingDetail"]).Add();
                    }
                }
            }
        }
        #endregion "Post Order"

        #region "Properties"
        /// <summary>
        /// Returns the Fund Raising bill customer
        /// </summary>
        public virtual Generated.FundRaisingInfo.FundRaisingCustomer FundRaisingBillCustomer
        {
            get
            {
                // With no bill customer the cached value is cleared. It is refetched whenever the
                // bill master or sub id changes.
                if (String.IsNullOrEmpty(this.BillMasterCustomerId))
                {
                    this._FundRaisingBillCustomer = null;
                }
                else
                {

                    if (this._FundRaisingBillCustomer == null ||
                        (
                         this._FundRaisingBillCustomer.MasterCustomerId != this.BillMasterCustomerId ||
                         this._FundRaisingBillCustomer.SubCustomerId != this.BillSubCustomerId
                        )
                       )
                        this._FundRaisingBillCustomer = OrderCommon.HelperObject.GetFundRaisingCustomer(this.BusinessContext,
                                this.BillMasterCustomerId, this.BillSubCustomerId);
                }
                return this._FundRaisingBillCustomer;
            }
        }
        #endregion "Properties"

        #region "Private Methods"

        /// <summary>
        /// Private method for adding lines generated by booth/ rate code to the list of lines added - being returned to the component that invoked add product.
        /// </summary>
        /// <param name="NewLinesAdded">reference for the lines added being returned.</param>
        /// <param name="ComponentLinesAdded">lines added for boot/ rate code</param>
        /// <param name="LineNo">Line number of the package which must be incremented too,for every new line added.</param>
        public virtual void AddNewLinesFromComponents(ref ArrayList NewLinesAdded, ref ArrayList ComponentLinesAdded, ref int LineNo)
        {
            for (int i = 0; i <= ComponentLinesAdded.Count - 1; i++)
            {
                NewLinesAdded.Add(ComponentLinesAdded[i]);
                // LineNo ends as the last line number in the list. CreateAdditionalLines passes it
                // on so zip-linked lines are numbered after the components.
                Int32.TryParse(((object)ComponentLinesAdded[i]).ToString(), out LineNo);
            }

            // The caller's list is emptied so the same array can be refilled by the next step.
            ComponentLinesAdded.Clear();

        }

        /// <summary>
        /// Adds all components to the order. Returns an ArrayList of the order line numbers added.
        /// </summary>
        /// <param name="oParentDetail"></param>
        /// <param name="ParentProductId"></param>
        /// <param name="oComponentList"></param>
        /// <returns></returns>
        public virtual ArrayList AddComponentsToOrder(OrderDetail oParentDetail,
            long ParentProductId, SortedList oComponentList)
        {
            int iRow = default(int);
            string[] Values = null;
            OrderDetail oNewDetail;
            ArrayList ProductIdsAdded = new ArrayList();
            ArrayList Id = null;
            ArrayList Ids = null;
            int iNewOrderLineNumber = oParentDetail.OrderLineNumber;
            int nLevel = 0;
            int nRelatedLine = 0;

            //For each product in the list, a line must be added to the
            //temp order data structure, which in turn will be added to the data table, which is then used to create the actual order to the database.
            for (iRow = 0; iRow <= oComponentList.Count - 1; iRow++)
            {
                // Each entry is the comma-joined string built in GetComponents: [0] parent product
                // id, [1] component product id, [2] rate structure, [3] rate code, [4] rate
                // method, [5] component quantity, [6] level, [7] related line, [8] package
                // selection type, [9] ship date. Indexes here differ from the colon-delimited
                // cache fields.
                Values = oComponentList.GetByIndex(iRow).ToString().Split(',');

                int.TryParse(Values[6], out nLevel); //assign out parameter
                if (Common.Utilities.StringsEqual(oParentDetail.LineTypeCode, LineType.COMPONENT, true)
                    && oParentDetail.ParentDetail != null
                    && Common.Utilities.StringsEqual(oParentDetail.ParentDetail.Product.PackageSelectionTypeCode, "SELECT", true)
                    && Common.Utilities.StringsEqual(oParentDetail.ParentDetail.Product.ProductTypeCode, "P", true))
                {
                    nLevel = nLevel + oParentDetail.ParentDetail.LineLevel;
                }
                else
                {
                    nLevel = nLevel + oParentDetail.LineLevel;
                }

                int.TryParse(Values[7], out nRelatedLine); //assign out parameter
                
                //Add new detail line
                oNewDetail = (OrderDetail)this.Details.Add();
                iNewOrderLineNumber = iNewOrderLineNumber + 1;
				// set the parent and the order in the new line.
				oNewDetail.SetParentDetail(oParentDetail);
				oNewDetail.SetOrderMaster((OrderMaster)oParentDetail.Container.ParentObject);
                //Assign product id
                oNewDetail.ProductId = Convert.ToInt64(Values[1]);
                oNewDetail.Subsystem = oNewDetail.Product.Subsystem;
                oNewDetail.OrderNumber = oParentDetail.OrderNumber;
                if (ProductIdsAdded.Count > 0)
                {
                    oNewDetail.OrderLineNumber = iNewOrderLineNumber;
                }
                else
                {
                    // The first component keeps the line number GetComponents assigned as its
                    // SortedList key; later ones count up from the parent line, so nested keys
                    // from recursion are not reused for them.
                    oNewDetail.OrderLineNumber = Convert.ToInt32(oComponentList.GetKey(iRow));
                }

                oNewDetail.RelatedLineNumber = nRelatedLine;
                oNewDetail.LineLevel = nLevel;

				// Fix for FreeProduct not using default rate code
				if (oNewDetail.Product.ZeroPriceFlag)
				{
					// Zero-price products take their own default rate, ignoring the package rate;
					// the WEB order method picks the web defaults.
					oNewDetail.RateStructure = OrderRateStructure.HelperObject.DefaultRateStructure(this.BusinessContext, oNewDetail.ProductId, OrderMethodCode == OrderMethod.WEB );
					oNewDetail.RateCode = OrderRateStructure.HelperObject.GetDefaultRateCode(this.BusinessContext, oNewDetail.ProductId, this.RateStructure, OrderMethodCode == OrderMethod.WEB );
				}
				else
				{
					// An empty component rate falls back to the parent line's rate.
					oNewDetail.RateStructure = String.IsNullOrEmpty(Values[2]) ? oParentDetail.RateStructure : Values[2];
					oNewDetail.RateCode = String.IsNullOrEmpty(Values[3]) ? oParentDetail.RateCode : Values[3];

					// custom rate code for component package
					oNewDetail.ApplyValidRateCodeToComponent();
				}
				oNewDetail.RateMethodCode = Convert.ToString(Values[4]);
                oNewDetail.ShipMasterCustomerId = oParentDetail.ShipMasterCustomerId;
                oNewDetail.ShipSubCustomerId = oParentDetail.ShipSubCustomerId;
                oNewDetail.ShipAddressId = oParentDetail.ShipAddressId;
                oNewDetail.ShipAddressTypeCode = oParentDetail.ShipAddressTypeCode;
                // Component quantity scales with the parent; a parent of 3 with a component
                // quantity of 2 gives 6.
                oNewDetail.OrderQuantity = oParentDetail.OrderQuantity * Convert.ToInt32(Values[5]);
                oNewDetail.OrderDate = oParentDetail.OrderDate;

                //Add a package if package component is a package under package
                //In the case of a rate code package or booth the parent product id should be appended to the package header line as the row level package.
                //Rule for Shopping cart change
				if (Values[0] == ParentProductId.ToString() || oNewDetail.LineLevel > 2)
				{
					if (Common.Utilities.StringsEqual(oParentDetail.LineTypeCode, LineType.INVENTORY))
					{
						if (Common.Utilities.StringsEqual(oParentDetail.Product.PricingMethodCode, ProductPricingMethod.COMP) &&
									Common.Utilities.StringsEqual(oParentDetail.Product.ProductTypeCode, OrderProductType.STANDING) &&
									Common.Utilities.StringsEqual(oParentDetail.Product.Subsystem, OrderConstants.INV.ToString()))
						{

							oNewDetail.LineTypeCode = LineType.COMPONENT;
						}
						else
						{
							oNewDetail.LineTypeCode = LineType.INVENTORY_COMPONENT;
							// Inventory components under a non-standing parent carry no unit price
							// of their own.
							oNewDetail.BaseUnitPriceTaxable = Decimal.Zero;
							oNewDetail.BaseUnitPrice = Decimal.Zero;
						}
					}
					else
					{
						oNewDetail.LineTypeCode = LineType.COMPONENT;
						oNewDetail.PackageProductId = ParentProductId;
					}
				}

                //Does the product exist for the order date...
                if (oNewDetail.IsProductValid())
                {
                    //Load defaults for the product - DB retrieved in the call.
                    if (!oNewDetail.SetProductDefaults())
                    {
                        this.IsDetailErrorExists = true;
                        // Returning null tells callers that no lines were added;
                        // CreateAdditionalLines then skips adding component lines.
                        return null;
                    }

                    //If this is membership type orders and the package being added by the sub-system is not a standalone membership product
                    //then set the cycle dates for the membership component. The package may have added components which are 
                    //membership types and for each product cycle dates can be different.
                    if (oNewDetail.Subsystem == OrderConstants.MBR.ToString() &&
                        oParentDetail.Subsystem == OrderConstants.MBR.ToString() &&
                        (!Common.Utilities.StringsEqual(oParentDetail.ProductTypeCode, OrderProductType.PRODUCT)))
                    {
                        oNewDetail.CycleBeginDate = oParentDetail.CycleBeginDate;
                        oNewDetail.CycleEndDate = oParentDetail.CycleEndDate;
                        // Grace date is capped at the component's cycle end plus its rate code
                        // grace months. For a cycle ending 31 Dec with 2 grace units, a parent
                        // grace date after 28 Feb is replaced by 28 Feb.
                        if (oParentDetail.GraceDate <= oNewDetail.CycleEndDate.AddMonths(oNewDetail.RateCodeItem.GraceUnits))
                            oNewDetail.GraceDate = oParentDetail.GraceDate;
                        else
                            oNewDetail.GraceDate = oNewDetail.CycleEndDate.AddMonths(oNewDetail.RateCodeItem.GraceUnits);
                        oNewDetail.InitialBeginDate = oParentDetail.InitialBeginDate;
                        //To display description for Membership component products we need CycleBeginDate and CycleEndDate.
                        oNewDetail.Description = oNewDetail.ParentProduct + " - " + oNewDetail.Product.ShortName + " " + oNewDetail.CycleBeginDate + " to " + oNewDetail.CycleEndDate;

                    }
                    //check for IC is IP is activated and line_level > than 2
                    if (Common.Utilities.StringsEqual(oParentDetail.LineTypeCode, LineType.COMPONENT))
                    {
                        if (oNewDetail.LineLevel > 2)
                        {
                            oNewDetail.LineTypeCode = LineType.INVENTORY_COMPONENT;
                        }
                    }
                    else
                    {
                        if (oNewDetail.LineLevel > 2 && oParentDetail.LineLevel == 1)
                        {
                            oNewDetail.LineTypeCode = LineType.INVENTORY_COMPONENT;
                        }
                    }

                    // Package lines are priced through their components, so only non-package lines
                    // are priced here, and they inherit the parent's exchange rate so totals stay
                    // in one conversion.
                    if (!Common.Utilities.StringsEqual(oNewDetail.LineTypeCode, LineType.PACKAGE))
                    {
                        if (!oNewDetail.SetPricing())
                        {
                            this.IsDetailErrorExists = true;
                            // On a pricing failure the lines added so far are returned, not null,
                            // while IsDetailErrorExists still records the error.
                            return ProductIdsAdded;
                        }
                        else
                        {
                            oNewDetail.Xrate = oParentDetail.Xrate;
                            oNewDetail.XrateDate = oParentDetail.XrateDate;
                        }
                    }

                    //Set the Package Product id.
                    if (Common.Utilities.StringsEqual(oNewDetail.LineTypeCode, LineType.INVENTORY_COMPONENT ))
                    {
                        oNewDetail.PackageProductId = ParentProductId;
                        //setting AllowPaymentFlag to false
                        oNewDetail.AllowPaymentFlag = false;
                    }
                    if (Common.Utilities.StringsEqual(oNewDetail.LineTypeCode, LineType.COMPONENT))
                    {
                        oNewDetail.PackageProductId = ParentProductId;
                    }

                    //Set the sub system specific values.
                    if (!this.SetSubSystemValues(oNewDetail))
                    {
                    }

                    ProductIdsAdded.Add(oNewDetail.OrderLineNumber);

                    if (oNewDetail.Subsystem == OrderConstants.MBR.ToString())
                    {
                        Ids = new ArrayList();
                        // Zip-linked products hang off the line just added. Each one also advances
                        // iNewOrderLineNumber so later components do not collide with their
                        // numbers.
                        Ids = AddZipLinkedProducts(oNewDetail, Convert.ToInt32(ProductIdsAdded[ProductIdsAdded.Count - 1]));
                        // A failure inside AddZipLinkedProducts discards the whole batch by
                        // returning null.
                        if (this.IsDetailErrorExists)
                            return null;

                        if (Ids != null)
                        {
                            for (int i = 0; i <= Ids.Count - 1; i++)
                            {
                                ProductIdsAdded.Add(Ids[i]);
                                iNewOrderLineNumber = iNewOrderLineNumber + 1;
                            }
                        }
                    }
                }
                else
                {
                    this.IsDetailErrorExists = true;
                    return null;
                }
            }
            return ProductIdsAdded;
        }

        /// <summary>
        /// Call stored procedure to get all the components for a product.
        /// Used when selecting products from catalog or cart and adding to an existing order, new order or the cart itself. 
        /// </summary>
        /// <param name="ProductId">Product Id to get its components.Can be package, subscription, or stand alone product</param>
        /// <param name="OrderLineNo">Current order line number under which these components should be created.</param>
        /// <param name="RelatedLine">Same as Order line number</param>
        /// <param name="Subsystem">Subsystem of the product ,used when processsing stand alone products</param>
        /// <param name="ProductTypeCode">Product Type Code, used when processing stand alone products</param>
        /// <returns></returns>
        public virtual SortedList GetComponents(long ProductId, int OrderLineNo, int RelatedLine, string Subsystem, string ProductTypeCode)
        {
            ArrayList alComponents = new ArrayList();
            StringBuilder sb = new StringBuilder();
            SortedList slComponentsSelected = new SortedList();
            string[] Fields = null;
            alComponents = GetComponentsForProduct(ProductId);

            //Loop through all components for the product
            if (alComponents.Count > 0)
            {
                for (int i = 0; i <= alComponents.Count - 1; i++)
                {
                    Fields = alComponents[i].ToString().Split(':');

                    //Check if component is active.
                    //A stand alone (INV/S) product is skipped unless the component is an access product with a ship date.
                    if (Fields[6] == "Y" && 
                            (!(!string.IsNullOrEmpty(Subsystem) && 
                            !string.IsNullOrEmpty(ProductTypeCode) && 
                            !string.IsNullOrEmpty(Fields[9]) &&
                            Subsystem == "INV" && 
                            ProductTypeCode == "S") || 
                                (Fields[9] == OrderProductType.ACCESS && !string.IsNullOrEmpty(Fields[11]))))
                    {
                        // Every selected component takes the next line number, and that number is
                        // both its SortedList key and the related line for its own nested
                        // components.
                        OrderLineNo = OrderLineNo + 1;
                        sb = new StringBuilder();
                        sb.Append(Fields[0] + ",");
                        sb.Append(Fields[1] + ",");
                        sb.Append(Fields[2] + ",");
                        sb.Append(Fields[3] + ",");
                        sb.Append(Fields[4] + ",");
                        sb.Append(Fields[5] + ",");
                        sb.Append(Fields[8] + ",");
                        // RelatedLine is written in place of cache field 7 (lines to create); that
                        // count is consumed below as the repeat loop limit instead.
                        sb.Append(RelatedLine + ",");
                        sb.Append(Fields[10] + ","); //Adding additonal param
                        sb.Append(Fields[11] + ","); //Adding additonal param
                        slComponentsSelected.Add(OrderLineNo, sb.ToString());

                        //Check if the component itself is a package.
                        //Array List of all components for the package is returned.
                        SortedList slComponents = new SortedList();
                        _IsAppendToComponentList = false;
                        // SELECT packages are not expanded, because the customer picks their
                        // components individually.
                        if (!Common.Utilities.StringsEqual(Fields[10], "SELECT"))
                        {
                            // Recursion expands nested packages depth-first, so a sub-package's
                            // components take the line numbers directly after it. OrderLineNo is
                            // passed by value, so this loop's counter is advanced past the numbers
                            // the recursion used, keeping the SortedList keys unique.
                            slComponents = this.GetComponents(Convert.ToInt64(Fields[1]), OrderLineNo, OrderLineNo, string.Empty, string.Empty);
                            //Loop through each compnent and add it to the SortedList
                            for (int iComp = 0; iComp <= slComponents.Count - 1; iComp++)
                            {
                                slComponentsSelected.Add(slComponents.GetKey(iComp), slComponents.GetByIndex(iComp));
                            }
                            if (slComponents.Count > 0)
                                OrderLineNo = Convert.ToInt32(slComponents.GetKey(slComponents.Count - 1));
                        }
                        slComponents.Clear();
                        //this is a loop if quantity is > 1 - add as many lines
                        for (int iQuantity = 1; iQuantity <= Convert.ToInt32(Fields[7]) - 1; iQuantity++)
                        {
                            OrderLineNo = OrderLineNo + 1;
                            slComponentsSelected.Add(OrderLineNo, sb.ToString());

                            //Check if the component itself is a package.
                            //Array List of all components for the package is returned.
                            slComponents = GetComponents(Convert.ToInt64(Fields[1]), OrderLineNo, OrderLineNo, string.Empty, string.Empty);
                            //Loop through each compnent and add it to the SortedList
                            for (int iComp = 0; iComp <= slComponents.Count - 1; iComp++)
                            {
                                slComponentsSelected.Add(slComponents.GetKey(iComp), slComponents.GetByIndex(iComp));
                            }
                            if (slComponents.Count > 0)
                                OrderLineNo = Convert.ToInt32(slComponents.GetKey(slComponents.Count - 1));
                            slComponents.Clear();
                        }
                    }
                }//for loop alComponents
            }//alComponents.Count
            return slComponentsSelected;
        }

        /// <summary>
        /// Returns components for a product.Components are cached in an arraylist for a
        /// composite order. For each product a call is made to get the cached info.
        /// 
        /// </summary>
        /// <param name="ProductId"></param>
        /// <returns></returns>
        public virtual ArrayList GetComponentsForProduct(long ProductId)
        {
            ArrayList alComponents = new ArrayList();
            // The cache is bypassed whenever _IsAppendToComponentList is set.
            // GetComponentOrderDetails sets it before expanding, and GetComponents clears it
            // before recursing, so nested calls read the cache.
            if (_ComponentList == null || _IsAppendToComponentList)
            {
                alComponents = this.LoadComponentListForProduct(ProductId);
            }
            else
            {
                alComponents = this.GetComponentListFromCache(ProductId);
            }

            return alComponents;
        }


        /// <summary>
        /// Loads the components of a product from the database and caches them.
        /// </summary>
        /// <param name="ProductId"></param>
        /// <returns></returns>
        public virtual ArrayList LoadComponentListForProduct(long ProductId)
        {
            SqlObject.IStoredProcedureRequest procRequest;
            SqlObject.IQueryRequest queryRequest;
            SqlObject.IQueryResult queryResult;
            ArrayList ProductComponents = new ArrayList();

            // If append mode is on but the cache already holds this product's rows, they are
            // returned without querying again.
            if (_IsAppendToComponentList && _ComponentList != null)
            {
                //This case is not supposed to hit because logic is to load component everytime when _IsAppendToComponentList =true
                //It is in case of Standing order where many components needs to b added.
                //In that case forst we need to check try to fetch product component list from cache,
                //if component list is already loaded even though _IsAppendToComponentList is set.
                ProductComponents = this.GetComponentListFromCache(ProductId);

                if (ProductComponents.Count > 0)
                    return ProductComponents;
            }

            //Get all components for all packages, subscriptions, and invenory_components from db.
            //Use temp table to cache this info.
            procRequest = new SqlObject.StoredProcedureRequest("usp_GetComponentsForProduct ");
            procRequest.InvocationParameters.Add(new SqlObject.StoredProcedureParameterItem("@Product_Id", ProductId, ParameterDirection.Input));

            queryRequest = new SqlObject.QueryRequest(procRequest);
            queryResult = Global.App.Execute(this.BusinessContext, queryRequest);

            if (queryResult.Success)
            {
                foreach (DataRow sqlRow in queryResult.DataSet.Tables[0].Rows)
                {
                    StringBuilder sb = new StringBuilder(); //for each productid string.
                    sb.Append(sqlRow["PRODUCT_ID"] + ":");
                    sb.Append(sqlRow["COMPONENT_PRODUCT_ID"] + ":");
                    sb.Append(sqlRow["RATE_STRUCTURE"] + ":");
                    sb.Append(sqlRow["RATE_CODE"] + ":");
                    sb.Append(sqlRow["RATE_METHOD_CODE"] + ":");
                    sb.Append(sqlRow["COMPONENT_QTY"] + ":");
                    sb.Append(sqlRow["ACTIVE_FLAG"] + ":");
                    sb.Append(sqlRow["ORDER_LINES_TO_BE_CREATED"] + ":");
                    sb.Append(sqlRow["LEVEL"] + ":");
                    sb.Append(sqlRow["STANDING_ORDER_STATUS_CODE"] + ":");
                    sb.Append(sqlRow["PACKAGE_SELECTION_TYPE_CODE"] + ":");
                    sb.Append(sqlRow["STANDING_ORDER_SHIP_DATE"] + ":");
                    // The cache accumulates rows for every product returned, including nested
                    // ones, so recursive lookups for sub-packages can be served from memory. Rows
                    // are never removed, and a second load of the same product adds duplicates.
                    if (_ComponentList == null)
                        _ComponentList = new ArrayList();
                    _ComponentList.Add(sb.ToString());
                    // Only rows whose parent is the requested product are returned, although all
                    // rows are cached.
                    if (Convert.ToInt64(sqlRow["product_id"]) == ProductId)
                    {
                        ProductComponents.Add(sb.ToString());
                    }

                }

				// Data from the second result set
				if (queryResult.DataSet.Tables.Count > 1)
                {
                    foreach (DataRow sqlRow in queryResult.DataSet.Tables[1].Rows)
                    {
                        StringBuilder sb = new StringBuilder(); //for each productid string.
                        sb.Append(sqlRow["PRODUCT_ID"] + ":");
                        sb.Append(sqlRow["COMPONENT_PRODUCT_ID"] + ":");
                        sb.Append(sqlRow["RATE_STRUCTURE"] + ":");
                        sb.Append(sqlRow["RATE_CODE"] + ":");
                        sb.Append(sqlRow["RATE_METHOD_CODE"] + ":");
                        sb.Append(sqlRow["COMPONENT_QTY"] + ":");
                        sb.Append(sqlRow["ACTIVE_FLAG"] + ":");
                        sb.Append(sqlRow["ORDER_LINES_TO_BE_CREATED"] + ":");
                        sb.Append(sqlRow["LEVEL"] + ":");
						sb.Append(sqlRow["STANDING_ORDER_STATUS_CODE"] + ":");
                        sb.Append(sqlRow["PACKAGE_SELECTION_TYPE_CODE"] + ":");
                        sb.Append(sqlRow["STANDING_ORDER_SHIP_DATE"] + ":");
                        if (_ComponentList == null)
                            _ComponentList = new ArrayList();
                        _ComponentList.Add(sb.ToString());
                        if (Convert.ToInt64(sqlRow["product_id"]) == ProductId)
                        {
                            ProductComponents.Add(sb.ToString());
                        }
                    }

                }

            }
            return ProductComponents;
        }

        /// <summary>
        /// This Get all components for a product if available 
        /// from the cached arraylist.
        /// 
        /// This method should be used when more than one product needs to
        /// be added to the Order. This avoides subsquent calls to the DB.
        /// </summary>
        /// <param name="ProductId"></param>
        /// <returns></returns>
        public virtual ArrayList GetComponentListFromCache(long ProductId)
        {
            ArrayList alComponents = new ArrayList();
            string[] Fields = null;

            // This assumes _ComponentList is not null; callers reach it only after a load has run.
            for (int i = 0; i <= this._ComponentList.Count - 1; i++)
            {
                Fields = this._ComponentList[i].ToString().Split(':');
                // Matching is by exact string comparison of the parent product id in field 0.
                if (Fields[0] == ProductId.ToString())
                {
                    alComponents.Add(this._ComponentList[i]);
                }
            }
            return alComponents;
        }

        /// <summary>
        /// Check if a stand alone standing order product can be added to the order.
        /// </summary>
        /// <param name="oParentDetail"></param>
        /// <returns></returns>
        public virtual bool CanAddStandingOrderComponent(OrderDetail oParentDetail)
        {
            bool bResult = false;
            string sValue = null;
            if (Common.Utilities.StringsEqual(oParentDetail.Product.ProductTypeCode, OrderProductType.STANDING) &&
                 Common.Utilities.StringsEqual(oParentDetail.Product.Subsystem, OrderConstants.INV.ToString()))
            {
                //check if there is a fullfilled stand alone standing order.
                bResult = oParentDetail.IsFulfilledStandingOrderComponentAvailable();
                // The issue is asserted when a fulfilled standing-order component exists, and a
                // true result also makes the caller skip adding components.
                base.ValidationIssues.Assert(bResult, new Milerel.API.Core.Validation.IssueBase("ORD_FULFILLED_STANDING_ORDER_EXISTS_ISSUE", oParentDetail, "FULFILLED_STANDING_ORDER", new string[] { oParentDetail.ProductName() }));
            }
            return bResult;
        }

        public virtual int GetNextOrderLineNumber(OrderDetails oDetails, System.Data.DataTable DetailsTable)
        {
            DataTable dt = null;
            int CurrentMaxNumber = 0;
            ArrayList OrderLinesOnly = new ArrayList();
            bool isMoreDatesAvailableThanLines = false;
            int nNextOrderLineNumber = 0;

            if (oDetails.Count > 0)
            {
                for (short i = 0; i <= oDetails.Count - 1; i++)
                {
                    if (oDetails[i].OrderLineNumber > 0)
                        OrderLinesOnly.Add(oDetails[i].OrderLineNumber);
                }
            }
            // Lines with a number of 0 or less are still unnumbered, so they are ignored. With
            // none numbered, numbering starts at 1.
            if (OrderLinesOnly.Count == 0) return 1;

            OrderLinesOnly.Sort();

            CurrentMaxNumber = Convert.ToInt32(OrderLinesOnly[OrderLinesOnly.Count - 1]);
            nNextOrderLineNumber = CurrentMaxNumber + 1;

            // Deleted rows still hold their original line numbers. If the candidate number belongs
            // to one, the count of deleted rows is added to step past them. For example, with max
            // 5 and deleted rows 6 and 7, it returns 8.
            dt = DetailsTable.GetChanges(System.Data.DataRowState.Deleted);
            if (dt != null)
            {
                for (short i = 0; i <= dt.Rows.Count - 1; i++)
                {
                    DataRow drCurDate = dt.Rows[i];
                    if (System.Convert.ToInt32(drCurDate["order_line_no", DataRowVersion.Original]) == nNextOrderLineNumber)
                    {
                        isMoreDatesAvailableThanLines = true;
                        break;
                    }
                }
            }

            if (isMoreDatesAvailableThanLines)
            {
                // dt is non-null here because the flag can only be set inside the null check.
                return nNextOrderLineNumber + dt.Rows.Count;
            }
            return nNextOrderLineNumber;
        }

        #region Rate Code Package

        /// <summary>
        /// Method to add rate code component package
        /// </summary>
        /// <param name="oDetail"></param>
        /// <returns></returns>
        public virtual bool AddRateCodePackageComponents(OrderDetail oDetail)
        {
            bool isResult = true;
            ArrayList addedlines = new ArrayList();

            StringBuilder sb = new StringBuilder();

            // Old components are queued for removal only when the new rate has pricing. They are
            // found by the original rate structure and code, before the edit.
            if (oDetail.IsLineValid && IsPricingDefinedForProposedRateChange(oDetail.OrderLineNumber, oDetail.RateStructure, oDetail.RateCode))
            {
                sb.Append(GetRateCodePackageComponentLinesToRemove(oDetail.OrderLineNumber, Convert.ToString(oDetail.GetOriginalValue("RateStructure")), Convert.ToString(oDetail.GetOriginalValue("RateCode"))));
                if (sb.Length > 0)
                {
                    // This drops the trailing separator left by the helper.
                    sb = sb.Remove(sb.ToString().Length - 1, 1);
                    this._RateCodePackageLineToRemove = sb.ToString();
                }
            }

            // The error flag is reset so a failure from an earlier call does not fail this one.
            this.IsDetailErrorExists = false;
            //Get the BOM for the product
            addedlines = GetRateCodePackageComponents(oDetail, GetMaxmimumOrderLineNumber());
            isResult = !this.IsDetailErrorExists;

			if ( isResult && addedlines.Count > 0 )
			{
				ApplyOrderLevelCouponToDetails( addedlines );
			}

            return isResult;
        }

        /// <summary>
        /// Returns the highest order line number in use
        /// </summary>
        /// <returns></returns>
        protected virtual int GetMaxmimumOrderLineNumber()
        {
            int linenumber = 0;
            foreach (OrderDetail detailLine in this.Details)
            {
                if (detailLine.OrderLineNumber > linenumber)
                    linenumber = detailLine.OrderLineNumber;
            }
            return linenumber;
        }

        /// <summary>
        /// Adding Rate Code Package as components to the order
        /// </summary>
        /// <param name="oDetail"></param>
        /// <returns></returns>
        public virtual ArrayList GetRateCodePackageComponents(OrderDetail oDetail, int CurrentLineNumber)
        {
            ArrayList comonents = new ArrayList();
            // Only priced meeting products that are not plain PRODUCT type, and whose rate code
            // names a component package, expand into rate code package lines.
            if (oDetail.Product != null && 
                !oDetail.Product.ZeroPriceFlag &&
                oDetail.Product.Subsystem == OrderConstants.MTG.ToString()          &&
                oDetail.Product.ProductTypeCode != OrderProductType.PRODUCT         &&
                oDetail.RateCodeItem != null                                        &&
                oDetail.RateCodeItem.ComponetPackageId > 0)
            {
                comonents = GetComponentOrderDetails(oDetail, oDetail.RateCodeItem.ComponetPackageId, CurrentLineNumber);
            }


            return comonents;
        }
        #endregion Rate Code Package


        /// <summary>
        /// New method to get details of all members components.
        /// </summary>
        /// <param name="oParentDetail"></param>
        /// <param name="ParentProductId"></param>
        /// <param name="LineNumber"></param>
        /// <returns></returns>
        protected virtual System.Collections.ArrayList GetComponentOrderDetails(OrderDetail oParentDetail, long ParentProductId, int LineNumber)
        {
            SortedList slComponents = new SortedList();
            SortedList slTempComponents = new SortedList();
            string sReturnValue = null;
            System.Collections.ArrayList AlComponents = new System.Collections.ArrayList();

            //Add the Components to the order
            //Selected component is what is added to cart - so add it only when quantity is zerountil there is a way to carry it forward.
            if (!Common.Utilities.StringsEqual(oParentDetail.Product.PackageSelectionTypeCode, "SELECT"))
            {
                if (Common.Utilities.StringsEqual(oParentDetail.Product.ProductTypeCode, OrderProductType.STANDING) &&
                   Common.Utilities.StringsEqual(oParentDetail.Product.Subsystem, OrderConstants.INV.ToString()))
                {
                    if (!this.CanAddStandingOrderComponent(oParentDetail))
                        return AlComponents;
                }

                // This forces a fresh database load for the top-level product instead of reading a
                // cache that may be stale.
                this._IsAppendToComponentList = true;
                slComponents = GetComponents(ParentProductId, LineNumber, oParentDetail.OrderLineNumber, oParentDetail.Subsystem, oParentDetail.ProductTypeCode); //Added additional params 01/21/10 Sorting throws an error
                //If the method returns any component then we'll add it to the order otherwise do nothing as it may not be required.
                if (slComponents != null && slComponents.Count > 0)
                {
                    AlComponents = AddComponentsToOrder(oParentDetail, ParentProductId, slComponents);
                }

            }
            return AlComponents;
        }
        #endregion "Private Methods"
        #endregion "OrderMaster Methods"
    }//OrderMaster
	#endregion "Class OrderMaster"


}
