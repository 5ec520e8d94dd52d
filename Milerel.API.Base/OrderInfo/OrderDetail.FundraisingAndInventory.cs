/*
 * Sets up fundraising data and inventory allocation for an order line. For donation products it
 * attaches a fundraising child record and fills in pledge, in-kind or stock specifics and the
 * donor's listed name. For inventoried products it reads active inventory rows and sets
 * AvailableQuantity to allocated minus backordered stock. It then picks a warehouse and bin, sets
 * the fulfill status, and splits or back-orders the line when stock runs short.
 * GetInventoryDetails must run before anything reads AvailableQuantity. Lines in one order share
 * per-bin usage through the order master's used-quantity store, keyed
 * "ProductId|WarehouseId|BinLocation".
 */
using System;

// Usings
using S=TIMSS.Common;
using T=System.DateTime;
using U=TIMSS;
using V=Milerel.API.Core.Validation;
using W=TIMSS.Common;
using X=Milerel.API.Generated.GlobalDataCacheInfo;
using Y=Milerel.API.Generated.OrderInfo;

// Attribute usings
using Obfuscation = System.Reflection.ObfuscationAttribute;

namespace Milerel.API.Base.OrderInfo {
	public partial class OrderDetail {
		#region Methods
		/// <summary>
		/// Works on the passed line, not on this one. Any existing fundraising child is always
		/// removed first, so a line that stops being a donation keeps none. A donation line then
		/// gets a new child, and the two helpers fill it only after the Add, since each skips when
		/// OrderFundRaisingDetail is null.
		/// </summary>
		public virtual void AddOrderFundRaisingDetail( OrderDetail oNewDetail ) {
			if(oNewDetail.OrderFundRaisingDetail!=null)
		   	{
				//Remove existing child fund raising 
				//first before adding a new one
				((Y.OrderFundRaisingDetails)oNewDetail.Children["OrderFundRaisingDetail"]).RemoveAll();
			}
			if( oNewDetail.Product.IsDonationFlag ) {
				if(oNewDetail.OrderFundRaisingDetail==null)
				{
					var oFundRaisingDetail = oNewDetail.OrderFundRaisingDetail;
					if (oFundRaisingDetail == null) {
						oFundRaisingDetail = ((Y.OrderFundRaisingDetails)oNewDetail.Children["OrderFundRaisingDetail"]).Add();
						SettFundraisingProductSpecifics(oNewDetail);
						SetDonorSpecifics(oNewDetail);
					}
				}
			}
		}
		
		/// <summary>
		/// Picks the donor source from the organization unit's GrantHardCreditCode. "SHIP" uses the
		/// line's fundraising ship customer; any other code uses the order master's
		/// FundRaisingBillCustomer. An anonymous donor is listed as "Anonymous", otherwise by
		/// acknowledgement name. When ListDonorAs is still empty, the ship or bill-to customer's
		/// LabelName is used instead.
		/// </summary>
		protected virtual void SetDonorSpecifics(OrderDetail oNewDetail) {
			if (oNewDetail != null && oNewDetail.Product != null && oNewDetail.OrderFundRaisingDetail != null)
			{
				var applicationOrgUnitInfo = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationOrganizationUnit.GetCachedData(
					this.BusinessContext, this.OrganizationId, this.OrganizationUnitId);
				if (applicationOrgUnitInfo.GrantHardCreditCode == "SHIP") {
					// GetFundRaisingShipCustomer is called again for each property read rather
					// than stored once.
					if (GetFundRaisingShipCustomer(oNewDetail) != null) {
						oNewDetail.OrderFundRaisingDetail.AnonymousFlag = GetFundRaisingShipCustomer(oNewDetail).AnonymousFlag;
						if (oNewDetail.OrderFundRaisingDetail.AnonymousFlag) {
							oNewDetail.OrderFundRaisingDetail.ListDonorAs = "Anonymous";
						}
						else if (!string.IsNullOrEmpty(GetFundRaisingShipCustomer(oNewDetail).AcknowledgementName)) {
							oNewDetail.OrderFundRaisingDetail.ListDonorAs = GetFundRaisingShipCustomer(oNewDetail).AcknowledgementName;
						}
					}
					
					// Also covers a non-anonymous donor with an empty acknowledgement name, or no
					// fundraising ship customer at all.
					if (string.IsNullOrEmpty(oNewDetail.OrderFundRaisingDetail.ListDonorAs) && oNewDetail.ShipCustomer != null) {
						oNewDetail.OrderFundRaisingDetail.ListDonorAs = oNewDetail.ShipCustomer.LabelName;
					}
				}
				else {
					// The cast to the Base OrderMaster type is what exposes
					// FundRaisingBillCustomer.
					if (((Milerel.API.Base.OrderInfo.OrderMaster)oNewDetail.OrderMaster).FundRaisingBillCustomer != null) {
						oNewDetail.OrderFundRaisingDetail.AnonymousFlag = ((Milerel.API.Base.OrderInfo.OrderMaster)oNewDetail.OrderMaster).FundRaisingBillCustomer.AnonymousFlag;
						if (oNewDetail.OrderFundRaisingDetail.AnonymousFlag) {
							oNewDetail.OrderFundRaisingDetail.ListDonorAs = "Anonymous";
						}
						else if (oNewDetail.OrderMaster != null && ((Milerel.API.Base.OrderInfo.OrderMaster)oNewDetail.OrderMaster).FundRaisingBillCustomer != null && !string.IsNullOrEmpty(((Milerel.API.Base.OrderInfo.OrderMaster)oNewDetail.OrderMaster).FundRaisingBillCustomer.AcknowledgementName)) {
							oNewDetail.OrderFundRaisingDetail.ListDonorAs = ((Milerel.API.Base.OrderInfo.OrderMaster)oNewDetail.OrderMaster).FundRaisingBillCustomer.AcknowledgementName;
						}
					}
					
					if (string.IsNullOrEmpty(oNewDetail.OrderFundRaisingDetail.ListDonorAs) && oNewDetail.OrderMaster.BillToCustomer != null) {
						oNewDetail.OrderFundRaisingDetail.ListDonorAs = oNewDetail.OrderMaster.BillToCustomer.LabelName;
					}
				}
			}
		}
		
		/// <summary>
		/// Copies CreateTransactionFlag from the product, then fills fields by ProductTypeCode;
		/// codes other than PLEDGE, INKIND and STOCK leave those fields as they are. The tribute
		/// acknowledgement letter is copied for every type that has a fundraising product.
		/// </summary>
		public virtual void SettFundraisingProductSpecifics(OrderDetail oNewDetail) {
			if (oNewDetail != null && oNewDetail.OrderFundRaisingDetail != null) {
				oNewDetail.OrderFundRaisingDetail.CreateTransactionFlag = oNewDetail.Product.CreateTransactionFlag;
				switch (oNewDetail.ProductTypeCode) {
					case "PLEDGE":
							// A new pledge starts and ends on the order date and has one
							// installment equal to the line's base total. Frequency and period
							// count come from the FND application parameters.
							oNewDetail.OrderFundRaisingDetail.PledgeStartDate = oNewDetail.OrderDate;
							
							oNewDetail.OrderFundRaisingDetail.PledgeEndDate = oNewDetail.OrderDate;
							oNewDetail.OrderFundRaisingDetail.PledgePaymentFrequencyCode = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetParameterValue<string>("FND", "DEFAULT_PLEDGE_PYMT_FREQUENCY");
							oNewDetail.OrderFundRaisingDetail.PledgePeriods = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetParameterValue<int>("FND", "DEFAULT_PLEDGE_PERIODS");
							oNewDetail.OrderFundRaisingDetail.InstallmentAmount = oNewDetail.BaseTotalAmount;
						break;
					case "INKIND":
						// The accounts are those in effect on the order master's order date; with
						// none found, SpecialDebitAccount is left unchanged.
						var productAccounts = this.GetProductAccountForDate(oNewDetail, oNewDetail.OrderMaster.OrderDate);
						if (productAccounts != null) {
							oNewDetail.OrderFundRaisingDetail.SpecialDebitAccount = productAccounts.InKindExpenseAccount;
						}
						break;
					case "STOCK":
						// productAccounts was declared in the INKIND case; a switch shares one
						// scope in C#, so this case reuses it without redeclaring.
						productAccounts = GetProductAccountForDate(oNewDetail, oNewDetail.OrderMaster.OrderDate);
						if (productAccounts != null) {
							oNewDetail.OrderFundRaisingDetail.SpecialDebitAccount = productAccounts.FundRaisingAssetAccount;
						}
						break;
					
				}
				
				if (oNewDetail.Product != null && oNewDetail.Product.FundRaisingProduct != null) {
					oNewDetail.OrderFundRaisingDetail.TributeDonationContactAcknowledgementLetterId = oNewDetail.Product.FundRaisingProduct.TributeDonationContactAcknowledgementLetterId;
				}
			}
		}
		public override Boolean IsRecordTypeDonation { get { return _IsRecordTypeDonation; } }
			
		/// <summary>
		/// Payment is allowed only for CASH, PLEDGE and MATCHING_GIFT lines, and the cycle starts
		/// on the order date.
		/// </summary>
		public virtual void SetFundValues() {
			AllowPaymentFlag = S.Utilities.StringInArr(ProductTypeCode, "CASH", "PLEDGE", "MATCHING_GIFT");
			CycleBeginDate = OrderDate;
		}
		/// <summary>
		/// Returns true when no back order is needed, and false only when no active inventory row
		/// exists.
		/// </summary>
		public override Boolean CreateBackOrderLineIfApplicable() {
			if(IsBackOrderRequired()) {
				Milerel.API.Generated.InventoriedProductInfo.InventoryProductDetails oInvProdDetails=null;
				var bPosFlag = false;
				if(this.OrderMaster.PosFlag) {
					// On a POS order the POS warehouse is tried first, and bPosFlag records that
					// choice for CreateAdditionalOrderLinesForInv.
					oInvProdDetails = GetInventoryDetails(ProductId, this.OrderMaster.PosFlag);
					bPosFlag = true;
				}
				else {
					oInvProdDetails=GetInventoryDetails(ProductId, false);
				}
							
				if(oInvProdDetails==null) {
					return false;
				}
				
				if(bPosFlag) {
					// GetInventoryDetails has just set AvailableQuantity from the POS rows. Zero
					// means the POS stock is used up, so the non-POS warehouses are fetched
					// instead and the line is treated as non-POS.
					if(this.AvailableQuantity==0) {
						oInvProdDetails=GetInventoryDetails(ProductId, false);
						bPosFlag = false;
					}
				}
				CreateAdditionalOrderLinesForInv(oInvProdDetails, bPosFlag);
			}
			return true;
		}
		
		/// <summary>
		/// Returns false when stock is missing or an out-of-stock issue blocks the line. New lines
		/// and lines not in status "A" get the full check; existing "A" lines only re-read non-POS
		/// stock and choose a warehouse.
		/// </summary>
		public virtual Boolean SetInventoryValues() {
			Milerel.API.Generated.InventoriedProductInfo.InventoryProductDetails oInvProdDetails=null;
			                        
			if (this.IsNewObjectFlag || !S.Utilities.StringsEqual(LineStatusCode, ("A"))) {
				// Lines of type "S" in the INV subsystem need no stock handling.
				if(S.Utilities.StringsEqual(Product.ProductTypeCode, ("S")) && S.Utilities.StringsEqual(Product.Subsystem, ("INV")))
					return true;
				if(this.OrderMaster.PosFlag && LineStatusCode != ("R")) {
					oInvProdDetails = GetInventoryDetails(ProductId, this.OrderMaster.PosFlag);
					// AvailableQuantity now holds POS stock. For example, 5 available against 3
					// ordered takes this branch: the line is filled from the first POS row and
					// marked invoiced.
					if(!(AvailableQuantity < OrderQuantity)) {
						WarehouseId = oInvProdDetails[0].WarehouseId;
						BinLocation = oInvProdDetails[0].BinLocation;
						// Call the SetShippedOrPreshipped() if the Inventory POS Available Quantity is more than Order Qty.
						SetShippedOrPreshipped(this.OrderMaster.PosFlag);
						InvoicePostedFlag = true;
						return true;
					}
				}
			
				// POS orders reach this line only when POS stock was short or the status is "R",
				// so non-POS stock is read again. This also resets AvailableQuantity to the
				// non-POS total.
				if (oInvProdDetails == null || this.OrderMaster.PosFlag) {
					oInvProdDetails = GetInventoryDetails(ProductId, false);
				}
			
				// "R" lines stop here, after AvailableQuantity has been refreshed.
				if(S.Utilities.StringsEqual(LineStatusCode, ("R"))) {
						return true;
				}
				// A "P" line does not hold stock when the organization unit does not commit
				// inventory for it, so it is reset to not fulfilled and not invoiced.
				if(S.Utilities.StringsEqual(LineStatusCode, ("P")) && !CommitInventoryOnPerformaFlag ) {
					FulfillStatusCode = "N";
					InvoicePostedFlag = false;
				}
			
				// With no active inventory row, inventoried products fail, while other products
				// are marked shipped or preshipped without a warehouse.
				if (oInvProdDetails == null) {
					if (Product.InventoryProduct.InventoriedFlag) {
						return false;
					}
					else {
						SetShippedOrPreshipped(this.OrderMaster.PosFlag);
						return true;
					}
				}
				else if (AvailableQuantity == 0 && Product.InventoryProduct.InventoriedFlag) {
			    	// With no stock, a product that allows backorders falls through to warehouse
			    	// selection; otherwise the result follows AddOutOfStockIssue.
			    	if (!Product.InventoryProduct.AllowBackordersFlag) {
			    		if (!AddOutOfStockIssue()) {
			    			return false;
			    		}
			    		return true;
			    	}
				}
				
			}
			else {
				oInvProdDetails = GetInventoryDetails(ProductId, false);
			}
		
			// DetermineWarehouse may raise an out-of-stock issue; a false result stops before the
			// fulfill status is touched.
			if (oInvProdDetails == null || !(DetermineWarehouse(oInvProdDetails, AvailableQuantity))) {
				return false;
			}
			
			SetShippedOrPreshipped(this.OrderMaster.PosFlag);
			return true;
		}
		
		/// <summary>
		/// Ignores InventoriedFlag. It is true when the product has inventory detail rows and at
		/// least one of them is active, meaning a non-inventoried product can still be tied to a
		/// warehouse and bin.
		/// </summary>
		public virtual bool IsNonInventoriedProductLinkedToWarehouseAndBin()	{
			return (Product.InventoryProduct.Details.Expand().Count > 0 && Product.InventoryProduct.Details.FindAll(x=>x.ActiveFlag==true).Count > 0);
		}
		
		/// <summary>
		/// Calling this also runs GetInventoryDetails. That overwrites AvailableQuantity and
		/// records usage keys on the order master. Only the first row, the lowest PrioritySeq, is
		/// checked.
		/// </summary>
		public virtual bool IsStockAvailableAtPOS() {
			bool bIsStockAvailableAtPOS = false;
			var oInvProdDetails = this.GetInventoryDetails(this.ProductId, this.OrderMaster.PosFlag);
			if(oInvProdDetails!=null && this.OrderMaster.PosFlag) {
				if(oInvProdDetails[0].AvailableQuantity>0) {
					bIsStockAvailableAtPOS = true;
				}
			}
			return bIsStockAvailableAtPOS;
		}
		
		/// <summary>
		/// The first branch covers products with no stock tracking, and POS lines whose POS
		/// warehouse has stock. Inside it, "A" lines become preshipped ("P") or shipped ("S") and
		/// are marked invoiced, while qualifying "P" or new non-inventoried lines are reset to "N"
		/// with cleared dates.
		/// </summary>
		public virtual void SetShippedOrPreshipped(bool IsPos) {
			// IsStockAvailableAtPOS runs only when IsPos is true, because of short-circuit
			// evaluation, so only POS lines get AvailableQuantity refreshed here.
			if(!(Product.InventoryProduct.InventoriedFlag || IsNonInventoriedProductLinkedToWarehouseAndBin()) || (IsPos && IsStockAvailableAtPOS())) {
				
				//Non-Inventory products
				if(!S.Utilities.StringsEqual(Product.ProductTypeCode, ("S")) && !Product.InventoryProduct.InventoriedFlag && S.Utilities.StringsEqual(this.LineStatusCode, ("A")) && !IsNonInventoriedProductLinkedToWarehouseAndBin()) {
	
						this.FulfillStatusCode = ("P");
						
						this.ResetShippingAmounts();
				}
					
				else if(S.Utilities.StringsEqual(this.LineStatusCode, ("A")) && !S.Utilities.StringsEqual(this.Product.ProductTypeCode, ("S"))) {
					// Only inventoried lines outside POS are marked shipped; all other lines stay
					// preshipped, and their shipping amounts are reset.
					if(IsPos || !Product.InventoryProduct.InventoriedFlag) {
						this.FulfillStatusCode = ("P");
							
						this.ResetShippingAmounts();
					}
					else {
						
					  this.FulfillStatusCode = ("S");
	            	}

	                //If not preshipped, reflect server date as shipdate
	                if (!S.Utilities.StringsEqual(FulfillStatusCode, ("P"))) {
		                this.ShipDate=Global.App.ServerDateTime.Date;
	                }
	
		   				// 10Oct07 change from baseconext.appservertime
	    	            FulfillDate = Global.App.ServerDateTime.Date;
	           			this.InvoicePostedFlag = true;
	
				}
				else if(S.Utilities.StringsEqual(this.LineStatusCode, ("P")) && S.Utilities.StringsEqual(this.Product.ProductTypeCode, ("S")) || (S.Utilities.StringsEqual(this.FulfillStatusCode, ("P")) && (S.Utilities.StringsEqual(LineStatusCode, ("P")) || !IsQualifiedToPreship())) || (!Product.InventoryProduct.InventoriedFlag && this.IsNewObjectFlag)) {
					this.FulfillStatusCode = ("N");

					this.ShipDate = DateTime.MinValue;
					// 10Oct07 change from server time
					FulfillDate = System.DateTime.MinValue;
					this.InvoicePostedFlag = false;
				}
			}
			
			else if(!S.Utilities.StringsEqual(this.FulfillStatusCode, ("P")) && IsQualifiedToPreship()) {
				this.LineStatusCode = ("A");
				this.FulfillStatusCode = ("P");
			}
		}
		
		/// <summary>
		/// True only for a non-inventoried product while a batch is open. A line that already has a
		/// warehouse qualifies when that warehouse is the batch's POS warehouse. Otherwise the
		/// product needs a detail row in that warehouse and the order must be POS, and the match
		/// then sets the line's warehouse and bin as a side effect.
		/// </summary>
		public virtual Boolean IsQualifiedToPreship() {
			Boolean IsInPOS = false;
			if (this.Product!=null && this.Product.InventoryProduct!=null && !this.Product.InventoryProduct.InventoriedFlag) {
				if(CurrentOpenBatchInfo!=null) {
					if(!string.IsNullOrEmpty(WarehouseId)) {
						IsInPOS = S.Utilities.StringsEqual(CurrentOpenBatchInfo.PosWarehouseID, WarehouseId);
					}
					else {
						var oInvProdDetail = Product.InventoryProduct.Details.
							Find(x => x.WarehouseId == CurrentOpenBatchInfo.PosWarehouseID);
						IsInPOS = oInvProdDetail!=null && this.OrderMaster.PosFlag;
						if(IsInPOS) {
							WarehouseId = oInvProdDetail.WarehouseId;
							BinLocation = oInvProdDetail.BinLocation;
						}
					}
				}
			}
			return IsInPOS;
		}
		
		
		/// <summary>
		/// Returns false only when AddOutOfStockIssue rejects the line. A non-inventoried product
		/// simply takes the first row's warehouse and bin. A new inventoried line first tries
		/// availability-based selection and falls back to the first row.
		/// </summary>
		public virtual Boolean DetermineWarehouse(Milerel.API.Generated.InventoriedProductInfo.InventoryProductDetails oInvProdDetails, long intAvailableQuantity) {
			Boolean blnResult = true;
			long intQtyForProductInOrder = 0;
			var bEnableInsufficientQtyButton=false;
			
			intQtyForProductInOrder = GetQtyForProductInOrder(0);
			//Non-inventoried product, sets the warehouse and bin location
			if (!Product.InventoryProduct.InventoriedFlag && oInvProdDetails.Count > 0) { 
				WarehouseId = oInvProdDetails[0].WarehouseId;
				BinLocation = oInvProdDetails[0].BinLocation;
			} else {
	
				if(this.IsNewObjectFlag) {
					SetWarehouseBasedOnAvailability(oInvProdDetails, this.OrderMaster.PosFlag);
					if(string.IsNullOrEmpty(WarehouseId) && oInvProdDetails.Count > 0) {
						WarehouseId = oInvProdDetails[0].WarehouseId;
						BinLocation = oInvProdDetails[0].BinLocation;
					}
				}
				// "B" lines are exempt. With 5 available, a product quantity of 8 and an
				// OrderQuantity of 6, the other lines need 2, which leaves 3 for this line. The
				// insufficient-quantity button is enabled and 3 is passed on. With 1 available the
				// remainder would be -1, so the button is disabled.
				if(intAvailableQuantity<intQtyForProductInOrder && !S.Utilities.StringsEqual(LineStatusCode, ("B"))) {
					bEnableInsufficientQtyButton = (intAvailableQuantity > 0 && (intAvailableQuantity - (intQtyForProductInOrder - OrderQuantity)) > 0);
					if(!AddOutOfStockIssue(bEnableInsufficientQtyButton, false, (intAvailableQuantity - (intQtyForProductInOrder - OrderQuantity))))
						blnResult = false;
					}
			}
			return blnResult;
		}
		
		/// <summary>
		/// Read once from the organization unit's CommitInventoryFlag and cached in the nullable
		/// field, so later changes to the cached unit do not reach this object.
		/// </summary>
		public virtual bool CommitInventoryOnPerformaFlag
		{
			get {
				// evaluate the getter code the first time only
				if (!_CommitInventoryOnPerformaFlag.HasValue) {
					_CommitInventoryOnPerformaFlag = X.CachedApplicationOrganizationUnit.GetCachedData(this.BusinessContext,this.OrganizationId,this.OrganizationUnitId).CommitInventoryFlag;
				}
			
				return _CommitInventoryOnPerformaFlag.Value;
			}
		}
		
		/// <summary>
		/// Reads active inventory rows for the product, narrowed by bin and warehouse when they are
		/// given. Excluding POS keeps only rows with PrioritySeq above zero. The sort by
		/// PrioritySeq, then WarehouseId, then AvailableQuantity makes index 0 the preferred row
		/// for callers that take the first one.
		/// </summary>
		public virtual Milerel.API.Generated.InventoriedProductInfo.InventoryProductDetails GetInventoryDetailsFromDatabase(long ProductId, string WarehouseId, string BinLocation, bool ExcludePOSWarehouse)
		{
					Milerel.API.Generated.InventoriedProductInfo.InventoryProductDetails oInvProdDetails = (Milerel.API.Generated.InventoriedProductInfo.InventoryProductDetails)GetCollection(TIMSS.Enumerations.NamespaceEnum.InventoriedProductInfo, "InventoryProductDetails");
					oInvProdDetails.Filter.Add("ProductId", ProductId.ToString());
					oInvProdDetails.Filter.Add("ActiveFlag", "Y");
					if(!string.IsNullOrEmpty(BinLocation)) {
						oInvProdDetails.Filter.Add("BinLocation", BinLocation);
					}
					if(!string.IsNullOrEmpty(WarehouseId)) {
						oInvProdDetails.Filter.Add("WarehouseId", WarehouseId);
					}
					//Applicable for inventoried produts, to fetch non pos warehouse.
					if (ExcludePOSWarehouse) {
						oInvProdDetails.Filter.Add("PrioritySeq", TIMSS.Enumerations.QueryOperatorEnum.GreaterThan, "0");
					}

					oInvProdDetails.SortProperties.Add("PrioritySeq");
					oInvProdDetails.SortProperties.Add("WarehouseId");
					oInvProdDetails.SortProperties.Add("AvailableQuantity");
					oInvProdDetails.IsFilled = false;

					oInvProdDetails.Fill();
					return oInvProdDetails;
		}
		
		/// <summary>
		/// Returns null, with AvailableQuantity set to 0, when no row remains. A POS order with an
		/// open batch is limited to the batch's POS warehouse. If not, a manual line with both
		/// warehouse and bin set is limited to those. A POS order with no open batch and no manual
		/// bin is not filtered by warehouse at all.
		/// </summary>
		public virtual Milerel.API.Generated.InventoriedProductInfo.InventoryProductDetails GetInventoryDetails(long ProductId, bool IsPosFlag) {
				Milerel.API.Generated.InventoriedProductInfo.InventoryProductDetails oInvProdDetails;
				var i=0;
				String strPosWarehouseId = string.Empty;
				String strBinLocation = string.Empty;
				
				if(IsPosFlag && CurrentOpenBatchInfo!=null) {
					strPosWarehouseId = CurrentOpenBatchInfo.PosWarehouseID;
				}
				else if(this.ManualWarehouseFlag && this.WarehouseId.Length > 0 && this.BinLocation.Length > 0) {
					strPosWarehouseId = WarehouseId;
					strBinLocation = BinLocation;
				}
				
				oInvProdDetails = GetInventoryDetailsFromDatabase(ProductId, strPosWarehouseId, strBinLocation, !IsPosFlag);
				
				//Exclude POS Warehouse
				if(!this.ManualWarehouseFlag) {
					if(!IsPosFlag) {
						// Runs backwards so that RemoveAt does not shift rows that have not been
						// visited yet.
						for(i=oInvProdDetails.Count-1;i>=0;i=i-1){
							var oInvProdDetail = oInvProdDetails[i];
							if (oInvProdDetail.WarehouseInfo.PosFlag) {
								oInvProdDetails.RemoveAt(i);
							}
						}
					}
				}
			  	if (oInvProdDetails.Count == 0) {
			  		AvailableQuantity = 0;
			  		return null;
			  	}

				long iAllocatedQuantity = 0;
				long iBackorderedQuantity = 0;
				for (i=0;i<=oInvProdDetails.Count-1;i++){
					//180 each time this method is called, calculates available qty based on POS or non-pos.
					var oInvProdDetail = oInvProdDetails[i];
					// POS and manual-bin fetches count every row. Other fetches skip POS
					// warehouses, which matters for manual lines lacking a warehouse or bin, since
					// those skip the removal above. Each counted row's key is registered on the
					// order master.
					if((IsPosFlag || (this.ManualWarehouseFlag && this.WarehouseId.Length > 0 && this.BinLocation.Length > 0))) {
						iAllocatedQuantity += oInvProdDetail.AvailableQuantity;
						iBackorderedQuantity += oInvProdDetail.BackorderedQuantity;
						OrderMaster.SetUsedInventoryQuantity(string.Format("{0}|{1}|{2}", oInvProdDetail.ProductId, oInvProdDetail.WarehouseId, 
							oInvProdDetail.BinLocation));
					}
					else {
						if(!oInvProdDetail.WarehouseInfo.PosFlag) {
							iAllocatedQuantity += oInvProdDetail.AvailableQuantity;
							iBackorderedQuantity += oInvProdDetail.BackorderedQuantity;
							OrderMaster.SetUsedInventoryQuantity(string.Format("{0}|{1}|{2}", oInvProdDetail.ProductId, oInvProdDetail.WarehouseId, 
								oInvProdDetail.BinLocation));
						}
					}
				}

			 	// Available stock is allocated minus backordered, floored at zero. For example,
			 	// rows of 10/2 and 4/0 give 14 − 2 = 12.
			 	if (iAllocatedQuantity-iBackorderedQuantity > 0) {
			 		AvailableQuantity = (iAllocatedQuantity - iBackorderedQuantity);
			 	} else {
			 		AvailableQuantity = 0;
			 	}
			 	// Shipped or preshipped lines take the open batch's date as ship date, or the
			 	// server date when no batch is open.
			 	if(FulfillStatusCode=="P" || FulfillStatusCode=="S") {
			 		ShipDate = CurrentOpenBatchInfo?.BatchDate ?? Global.App.ServerDateTime.Date;
			 	}
			  	return oInvProdDetails;
		}
		/// <summary>
		/// Only INV-subsystem inventoried lines whose product type is not "P" can need a back
		/// order. A "P" line counts only when inventory is committed and the line is new or its
		/// quantity grew. An "A" line counts when it is new, when its quantity grew (for example 3
		/// to 5), or when it changed from uncommitted "P" or from "H".
		/// </summary>
		public virtual Boolean IsBackOrderRequired() {
			Boolean IsBackOrderRequired = false;
			if( Subsystem == "INV" && Product != null && Product.InventoryProduct != null && (Product.InventoryProduct.InventoriedFlag && !S.Utilities.StringsEqual(ProductTypeCode, "P"))) {
				if(S.Utilities.StringsEqual(LineStatusCode, ("P")) && CommitInventoryOnPerformaFlag) {
					if(IsNewObjectFlag) {
						IsBackOrderRequired = true;
					}
					else if(ObjectState == TIMSS.Enumerations.BusinessObjectState.Modified && Convert.ToInt64(get_GetOriginalPropertyValue("OrderQuantity"))<OrderQuantity) {
						IsBackOrderRequired = true;
					}
				}
				else {
					if(S.Utilities.StringsEqual(LineStatusCode, ("A"))) {
						if(IsNewObjectFlag) {
							IsBackOrderRequired = true;
						}else {
							if(Convert.ToInt64(get_GetOriginalPropertyValue("OrderQuantity"))<this.OrderQuantity) {
								IsBackOrderRequired = true;
							}
							//Changed from pro to act
							else if(Convert.ToString(get_GetOriginalPropertyValue("LineStatusCode"))==("P") && LineStatusCode == ("A") && !CommitInventoryOnPerformaFlag) {
								IsBackOrderRequired = true;
							}
							//Changed from hold to act
							else if(Convert.ToString(get_GetOriginalPropertyValue("LineStatusCode"))==("H") && LineStatusCode == ("A")) {
								IsBackOrderRequired = true;
							}
						}
					}
				}
			}
			return IsBackOrderRequired;
		}

		
		/// <summary>
		/// Works out how many units to place, then fills them from the warehouse rows. Partial
		/// fills are split into extra lines, and any shortfall becomes a "B" line. The order
		/// master's used-quantity store keeps units taken by earlier lines from being counted
		/// again.
		/// </summary>
		public virtual void GenerateNewInvDetails(Milerel.API.Generated.InventoriedProductInfo.InventoryProductDetails oInvProdDetails, bool IsFetchNonPosWarehouse)
		{
			Boolean bNewWarehouse = false;
			int iOrderQtyForProductInOrder = 0;
			int iWarehouseQty = 0;
			int iIssue = 0;
			int iIssue2 = 0;
			int iOrderQty = 0;
			int iCurrentQty = 0;
			int iTotalIssue = 0;
			string strKey = String.Empty;
			int iUsedCurrentQuantity = 0;
			int iCurrentAvailableQty = 0;
			bool IsAddLine = false;
			if(!this.IsNewObjectFlag) {
				// An existing line that becomes active from an uncommitted "P" or from "H" places
				// its whole quantity. Any other existing line places only the increase, so 3
				// raised to 5 places 2; if the original does not parse, it places 0.
				IsAddLine = S.Utilities.StringsEqual(this.Subsystem, ("INV")) && S.Utilities.StringsEqual(this.LineStatusCode, ("A")) && (S.Utilities.StringsEqual(Convert.ToString(get_GetOriginalPropertyValue("LineStatusCode")), ("P")) && !CommitInventoryOnPerformaFlag || S.Utilities.StringsEqual(Convert.ToString(get_GetOriginalPropertyValue("LineStatusCode")), ("H")));
				if(IsAddLine) {
					iOrderQty = (int)OrderQuantity;
				} else if(int.TryParse(Convert.ToString(get_GetOriginalPropertyValue("OrderQuantity")), out iCurrentQty)) {
					iOrderQty = ((int)OrderQuantity-iCurrentQty);
				}
				iOrderQtyForProductInOrder=iOrderQty;
			}else {
				// A new line places RequestedQuantity, while OrderQuantity seeds the counter that
				// stops the loop.
				iOrderQty = (int)RequestedQuantity;
				iOrderQtyForProductInOrder = (int)OrderQuantity;
			}
			
			if(ManualWarehouseFlag) {
				Milerel.API.Generated.InventoriedProductInfo.InventoryProductDetail oInvProdDetail = oInvProdDetails[0];
				if(oInvProdDetail.NetAvailableQuantity > 0) {
					iCurrentAvailableQty = (int)oInvProdDetail.NetAvailableQuantity;
				} else {
					iCurrentAvailableQty = 0;
				}

				strKey = string.Format("{0}|{1}|{2}", oInvProdDetail.ProductId, oInvProdDetail.WarehouseId, oInvProdDetail.BinLocation);
				// Stock left in this bin after earlier lines of the order. For example, a net
				// available quantity of 10 with 4 already used leaves 6. The result
				// is kept between 0 and the line's quantity.
				iUsedCurrentQuantity = Math.Max(0, Math.Min(iOrderQty, iCurrentAvailableQty - OrderMaster.GetUsedInventoryQuantity(strKey)));
				ProrateLineForAvailableQuantity(iUsedCurrentQuantity, oInvProdDetail.WarehouseId, oInvProdDetail.BinLocation);
				AddToUsedInventory(strKey, iUsedCurrentQuantity);
				if (iOrderQty > iUsedCurrentQuantity) {
					SplitDetailLine((iOrderQty - iUsedCurrentQuantity), "B", oInvProdDetail.WarehouseId, oInvProdDetail.BinLocation);
				}
			}
			else {
				if (IsFetchNonPosWarehouse) {
						var oNonPosInvProdDetails = GetInventoryDetails(ProductId, false);
						if (oNonPosInvProdDetails != null) {
							oInvProdDetails = oNonPosInvProdDetails;
						}
						//189 reset fulfillment code for non pos warehouse
						FulfillStatusCode = "N";
					}

				iIssue = iOrderQty;
				// iCurrentQty is reused as the row index; its earlier value, the original
				// quantity, is not needed after this point.
				for (iCurrentQty = 0; (iCurrentQty <= oInvProdDetails.Count - 1); iCurrentQty++) {
					iCurrentAvailableQty = (int)oInvProdDetails[iCurrentQty].NetAvailableQuantity;
					strKey = string.Format("{0}|{1}|{2}", oInvProdDetails[iCurrentQty].ProductId, oInvProdDetails[iCurrentQty].WarehouseId, oInvProdDetails[iCurrentQty].BinLocation);
					// This is the row's stock left after earlier lines of the order, and it may be
					// negative, in which case the row is skipped.
					iUsedCurrentQuantity = iCurrentAvailableQty - OrderMaster.GetUsedInventoryQuantity(strKey);

					// AvailableQuantity works as a running budget, reduced by the row's whole
					// remainder. For example, with a budget of 12, a row remainder of 8 and 5
					// still needed, 5 is issued, nothing remains, and the budget drops to 4.
					if ((!IsFetchNonPosWarehouse || (IsFetchNonPosWarehouse && !oInvProdDetails[iCurrentQty].WarehouseInfo.PosFlag)) && iUsedCurrentQuantity > 0 && AvailableQuantity > 0) {
						if (iUsedCurrentQuantity > AvailableQuantity) {
							iUsedCurrentQuantity = (int)AvailableQuantity;
						}
						if (iIssue<iUsedCurrentQuantity) {
							iIssue2 = iIssue;
						} else {
							iIssue2 = iUsedCurrentQuantity;
						}
						iIssue = iIssue - iIssue2;
						iWarehouseQty = iUsedCurrentQuantity;
						AvailableQuantity = AvailableQuantity - iUsedCurrentQuantity;
						RequestedQuantity = iOrderQty;
						if ((iOrderQtyForProductInOrder > 0 && iIssue2 > 0)) {
							if ((iWarehouseQty > 0)) {
								bNewWarehouse = !S.Utilities.StringsEqual(this.IsNewObjectFlag ? WarehouseId : Convert.ToString(get_GetOriginalPropertyValue("WarehouseId")), oInvProdDetails[iCurrentQty].WarehouseId) ||
								        !S.Utilities.StringsEqual(this.IsNewObjectFlag ? BinLocation : Convert.ToString(get_GetOriginalPropertyValue("BinLocation")), oInvProdDetails[iCurrentQty].BinLocation);
								// For new or newly activated lines, a differing warehouse leads to
								// a split only after part of the quantity is placed. The first row
								// moves this line through proration, and later rows split off. For
								// example, 10 requested with 6 in the first row gives 6 here and a
								// split of 4 at the next row.
								if (this.IsNewObjectFlag | IsAddLine) {
									bNewWarehouse = bNewWarehouse && iOrderQty != iOrderQtyForProductInOrder;
								}
								if (bNewWarehouse) {
									SplitDetailLine(iIssue2,
										this.IsNewObjectFlag ? LineStatusCode : Convert.ToString(get_GetOriginalPropertyValue("LineStatusCode")),
										oInvProdDetails[iCurrentQty].WarehouseId, oInvProdDetails[iCurrentQty].BinLocation);
									// iTotalIssue counts only units moved to split lines.
									iTotalIssue += iIssue2;
									AddToUsedInventory(strKey, iIssue2);
								} else {
									ProrateLineForAvailableQuantity(iIssue2, oInvProdDetails[iCurrentQty].WarehouseId, oInvProdDetails[iCurrentQty].BinLocation);
									AddToUsedInventory(strKey, GetProrateQuantity(iIssue2));
								}
							}
						}
						iOrderQtyForProductInOrder = iOrderQtyForProductInOrder - iIssue2;
						if (iOrderQtyForProductInOrder == 0) {
							break;
						}
					} else {
						// An existing line whose original warehouse or bin differs from a row with
						// no net stock has that row prorated to 0.
						if ((!IsFetchNonPosWarehouse || (IsFetchNonPosWarehouse && !oInvProdDetails[iCurrentQty].WarehouseInfo.PosFlag)) && oInvProdDetails[iCurrentQty].NetAvailableQuantity == 0 && !IsNewObjectFlag && !IsAddLine) {
							bNewWarehouse = !S.Utilities.StringsEqual(this.IsNewObjectFlag ? WarehouseId : Convert.ToString(
								get_GetOriginalPropertyValue("WarehouseId")), oInvProdDetails[iCurrentQty].WarehouseId) ||
							        !S.Utilities.StringsEqual(this.IsNewObjectFlag ? BinLocation : Convert.ToString(
							        get_GetOriginalPropertyValue("BinLocation")), oInvProdDetails[iCurrentQty].BinLocation);
						}else {
							bNewWarehouse = false;
						}
						if (bNewWarehouse) {
							ProrateLineForAvailableQuantity(0, oInvProdDetails[iCurrentQty].WarehouseId, oInvProdDetails[iCurrentQty].BinLocation);
							AddToUsedInventory(strKey, GetProrateQuantity(0));
						}
					}
				}

				// When every unit went to split lines, this line itself is prorated to 0 at its
				// own location, or at its original location for an existing line.
				if (iTotalIssue == iOrderQty && iIssue == 0) {
					strKey = string.Format("{0}|{1}|{2}", this.IsNewObjectFlag ? ProductId.ToString() : Convert.ToString(get_GetOriginalPropertyValue("ProductId")), 
						this.IsNewObjectFlag ? WarehouseId : Convert.ToString(get_GetOriginalPropertyValue("WarehouseId")), this.IsNewObjectFlag ? BinLocation : Convert.ToString(get_GetOriginalPropertyValue("BinLocation")));
					ProrateLineForAvailableQuantity(0, 
						this.IsNewObjectFlag ? WarehouseId : Convert.ToString(get_GetOriginalPropertyValue("WarehouseId")),
						this.IsNewObjectFlag ? BinLocation : Convert.ToString(get_GetOriginalPropertyValue("BinLocation")));
					AddToUsedInventory(strKey, GetProrateQuantity(0));
				}

				// Units no warehouse could cover become a back-order "B" line at the first row's
				// warehouse and bin, and are counted as used.
				if (iIssue>0) {
					strKey = string.Format("{0}|{1}|{2}", oInvProdDetails[0].ProductId, oInvProdDetails[0].WarehouseId, oInvProdDetails[0].BinLocation);
					SplitDetailLine(iIssue, "B", oInvProdDetails[0].WarehouseId, oInvProdDetails[0].BinLocation);
					AddToUsedInventory(strKey, iIssue);
				}
			}
		}
		
		/// <summary>
		/// Chooses a bin in the line's current warehouse, leaving out rows with PrioritySeq of zero
		/// or below. Returns false when no row is found, or when an inventoried product has no bin
		/// with enough stock; the second case also raises an insufficient-inventory issue.
		/// </summary>
		public virtual bool SetBinLocationAndInventoryValues(string SpecificBin)
		{
			Milerel.API.Generated.InventoriedProductInfo.InventoryProductDetails oInvProdDetails;
			int iOrderQty = 0;
			bool blnResult = false;
			int iCurrentQty = 0;
			// Clears the issue left by an earlier call so that only the current result can raise
			// it.
			base.ValidationIssues.Remove(V.IssueBase.GetIssueKey("ORD_INSUFFICIENT_INVENTORY_IN_SELECTED_WAREHOUSE", this, null));
			oInvProdDetails = GetInventoryDetailsFromDatabase(ProductId, WarehouseId, SpecificBin, true);
			if (oInvProdDetails.Count == 0) {
				return false;
			}else {
				// A changed warehouse or bin is checked against this line's quantity alone;
				// otherwise the quantity from GetQtyForProductInOrder for this line number is
				// used.
				if(get_IsPropertyValueChanged("WarehouseId")||get_IsPropertyValueChanged("BinLocation")) {
					iOrderQty = (int)OrderQuantity;
				} else {
					iOrderQty = (int)GetQtyForProductInOrder(OrderLineNumber);
				}
				if(!Product.InventoryProduct.InventoriedFlag) {
					//If non-inventoried product, set bin to the one retrieved.
					if(!S.Utilities.StringsEqual(BinLocation, oInvProdDetails[0].BinLocation)) {
						BinLocation=oInvProdDetails[0].BinLocation;
					}
					blnResult=true;
				}else {
					for(iCurrentQty = 0; (iCurrentQty <= oInvProdDetails.Count - 1); iCurrentQty++) {
						// Takes the first bin, in sort order, that covers the quantity. For
						// example, needing 5 from bins with 3 and 7 net picks the second.
						if (oInvProdDetails[iCurrentQty].NetAvailableQuantity >= iOrderQty) {
							if(!S.Utilities.StringsEqual(BinLocation, oInvProdDetails[iCurrentQty].BinLocation)) {
								BinLocation = oInvProdDetails[iCurrentQty].BinLocation;
							}
							blnResult = true;
							break;
						}
					}
	    			
					//if blnResult equal false, adds an issue to say insufficient inventory in the wh.
					if(!blnResult) {
						base.ValidationIssues.Assert(true, new V.IssueBase("ORD_INSUFFICIENT_INVENTORY_IN_SELECTED_WAREHOUSE",this));
						blnResult=false;
					}
				}
				return blnResult;
			}
		}
		#endregion
	}
}
