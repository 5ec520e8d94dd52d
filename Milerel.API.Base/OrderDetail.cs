/*
 * Partial order-line logic for advertising, commissions, certifications, digital content downloads
 * and fund-raising customers, sitting on top of a generated base class. Most members read the
 * line's related objects (Product, OrderMaster, ShipCustomer, RateCodeItem) and then either set
 * fields on this line or on its child records. Validation methods report through ValidationIssues,
 * usually clearing their own issue keys before asserting new ones. SetECDValues sets the fulfill
 * status and, when that status is "A", passes every product file to AddDCDFiles. AddDCDFiles in
 * turn uses IsDDCFileAlreadyAdded to reject files the line already holds.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated;
using Milerel.API.Generated.ProductInfo;
using Milerel.DataAccess;
using Milerel.API.Generated.DigitalContentDeliveryInfo;
using TIMSS.SqlObjects;
using TIMSS.Interfaces;
using TIMSS.Server;
using TIMSS.Common;
using TIMSS.Exceptions;
using Milerel.API.Generated.CertificationInfo;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.FundRaisingInfo;
using SelectRequest = TIMSS.SqlObjects.SelectRequest;

namespace Milerel.API.Base
{
    namespace OrderInfo
    {
        public partial class OrderDetail : Milerel.API.Generated.OrderInfo.OrderDetail
        {
            /// <summary>
            /// Asks the database function udf_GetADVFulfillStatus for this advertising line's
            /// fulfill status and returns "N" when the query yields no row.
            /// </summary>
            public virtual string GetADVFulfillStatus()
            {
                String FulfillStatus = "N";
                RequestSet rs = new RequestSet();
                SimpleRequest req = null;
                DataSet ds = null;
                StringBuilder sqlSelect;

                sqlSelect = new StringBuilder();
                // The SQL text is built by hand. The invoice rule code has its single quotes
                // doubled so it stays inside its literal, and dates go through
                // Functions.InvariantDateFormat so the server reads them the same whatever the
                // culture.
                sqlSelect.Append("SELECT dbo.udf_GetADVFulfillStatus('");
                sqlSelect.Append((Product.AdvertisingProduct.InvoiceRuleCode ?? "").Replace("'", "''"));
                sqlSelect.Append("', ");
                // DateTime.MinValue stands for "no available-to-invoice date" and is sent as SQL
                // NULL rather than as a quoted date.
                if (AdvertisingMedia.AvailableToInvoiceDate == DateTime.MinValue)
                {
                    sqlSelect.Append("NULL, ");
                }
                else
                {
                    sqlSelect.Append("'");
                    sqlSelect.Append(Functions.InvariantDateFormat(AdvertisingMedia.AvailableToInvoiceDate.Date));
                    sqlSelect.Append("', ");
                }
                sqlSelect.Append("'");
                sqlSelect.Append(Functions.InvariantDateFormat(OrderDate.Date));
                sqlSelect.Append("', ");
                sqlSelect.Append(AdvertisingMedia.LinkedProductId.ToString());
                // The column alias must match the name read back from the result row below.
                sqlSelect.Append(",NULL,NULL) As [Fulfill Status]");

                req = new SimpleRequest("ADVFulfillStatus", sqlSelect.ToString());
                rs.Add(req);

                // With no table or no row in the result, FulfillStatus keeps its "N" default.
                ds = Global.GetDataSet(BusinessContext, rs);

                if (ds != null && ds.Tables.Count > 0 && ds.Tables[0].Rows.Count > 0)
                {
                    FulfillStatus = ds.Tables[0].Rows[0]["Fulfill Status"].ToString();
                }

                return FulfillStatus;
            }

            /// <summary>
            /// Picks the agency discount percent for this line, starting from 0.1. It decides
            /// between a line being tied to an agency (a new ad on an order with an agency, or an
            /// existing ad detail with one) and a line that is only setting a billing discount. In
            /// each case a positive override percent on the contract or agency customer replaces
            /// the rate code's AgencyDiscountPct.
            /// </summary>
            public virtual decimal CalculateADVAgencyDiscountPercent()
            {
                decimal retVal = .1m;
                bool newItemIsAd = false;
                bool isNewAssociation = false;
                bool isExistingAssociation = false;

                //find out if we are 1) associating an existing item or 2) we are adding a new ad with an agency.
                if (this.OrderAdvertisingDetail == null)
                {
                    // With no advertising detail yet, an agency on the order master marks this as
                    // a new ad being associated with that agency.
                    if (this.OrderMaster.AdvertisingAgencyMasterCustomerId.Length > 0)
                    {
                        isNewAssociation = true;
                        newItemIsAd = true;
                    }
                }
                else
                {
                    // An existing advertising detail that already names an agency is treated as an
                    // existing association.
                    if (this.OrderAdvertisingDetail.AgencyMasterCustomerID.Length > 0)
                    {
                        isExistingAssociation = true;
                        newItemIsAd = true;
                    }
                }

                //if we don't have a new ad  we are just trying to set a billing discount
                if (newItemIsAd)
                {
                    // A contract drives the discount only when its GiveAgencyDiscountFlag is set.
                    // Otherwise retVal stays at the 0.1 default.
                    if (this.OrderMaster.AdvertisingContractId > 0)
                    {
                        if (this.OrderMaster.AdvertisingContract.GiveAgencyDiscountFlag)
                        {
                            retVal = this.RateCodeItem.AgencyDiscountPct;

                            // When the order's agency differs from the one on the existing ad
                            // detail, the detail's agency override wins. Otherwise the contract's
                            // override applies. For example, with a rate code of 0.15 and a
                            // contract override of 0.12, the result is 0.12.
                            if (isExistingAssociation && ((this.OrderMaster.AdvertisingAgencyMasterCustomerId != this.OrderAdvertisingDetail.AgencyMasterCustomerID) ||
                                    this.OrderMaster.AdvertisingAgencySubCustomerId != this.OrderAdvertisingDetail.AgencySubCustomerID))
                            {
                                //see if we are trying to overwrite an api instance variable
                                if (this.OrderAdvertisingDetail.AgencyCustomerInfo.AdvertisingAgencyCustomer != null && this.OrderAdvertisingDetail.AgencyCustomerInfo.AdvertisingAgencyCustomer.OverrideAgencyDiscountPercent > 0)
                                {
                                    retVal = this.OrderAdvertisingDetail.AgencyCustomerInfo.AdvertisingAgencyCustomer.OverrideAgencyDiscountPercent;
                                }
                            }
                            else
                            {
                                if (this.OrderMaster.AdvertisingContract.OverrideAgencyDiscountPercent > 0)
                                {
                                    retVal = this.OrderMaster.AdvertisingContract.OverrideAgencyDiscountPercent;
                                }
                            }
                        }
                    }
                    else if (this.OrderMaster.AdvertisingContractId <= 0)
                    {
                        // Without a contract the rate code percent is the base value, and the
                        // agency customer's positive override replaces it.
                        retVal = RateCodeItem.AgencyDiscountPct;

                        if (isNewAssociation)
                        {
                            if (this.OrderMaster.AdvertisingAgencyCustomer.AdvertisingAgencyCustomer != null && this.OrderMaster.AdvertisingAgencyCustomer.AdvertisingAgencyCustomer.OverrideAgencyDiscountPercent > 0)
                            {
                                retVal = this.OrderMaster.AdvertisingAgencyCustomer.AdvertisingAgencyCustomer.OverrideAgencyDiscountPercent;
                            }
                        }
                        else if (isExistingAssociation)
                        {
                            if (this.OrderAdvertisingDetail.AgencyCustomerInfo.AdvertisingAgencyCustomer != null && this.OrderAdvertisingDetail.AgencyCustomerInfo.AdvertisingAgencyCustomer.OverrideAgencyDiscountPercent > 0)
                            {
                                retVal = this.OrderAdvertisingDetail.AgencyCustomerInfo.AdvertisingAgencyCustomer.OverrideAgencyDiscountPercent;
                            }
                        }
                    }
                }
                else
                {
                    // Billing-discount path: the ship customer's agency override is used if
                    // positive, else the rate code percent. A ship customer that is only flagged
                    // as giving agency discount also gets the rate code percent. Anyone else falls
                    // back to 0.1.
                    if (this.ShipMasterCustomerId.Length > 0 && (this.ShipCustomer.AdvertisingAgencyCustomer != null))
                            
                    {
                        if (this.ShipCustomer.AdvertisingAgencyCustomer.OverrideAgencyDiscountPercent > 0)
                        {
                            retVal = this.ShipCustomer.AdvertisingAgencyCustomer.OverrideAgencyDiscountPercent;
                        }
                        else
                        {
                            retVal = RateCodeItem.AgencyDiscountPct;
                        }
                    }
                    else if ((this.ShipMasterCustomerId.Length > 0) && (this.ShipCustomer.AdvertisingCustomer != null) && (this.ShipCustomer.AdvertisingCustomer.GiveAgencyDiscountFlag))
                    {
                        //no adv agency customer info found but they are agency
                        retVal = RateCodeItem.AgencyDiscountPct;
                    }
                    else
                    {
                        retVal = .1m;
                    }
                }

                return retVal;
            }

            /// <summary>
            /// Splits the rate code's sales commission percent evenly across NoOfEligibleSalesReps
            /// and writes the share to every sales rep that is not manually overridden. A count of
            /// zero makes the decimal division throw DivideByZeroException.
            /// </summary>
            public virtual void ComputeSalesRepCommissionPercent(int NoOfEligibleSalesReps)
            {
                Int32 i = 0;
                Decimal decCommissionPct;
                Decimal decSalesRepCommissionPct;


                decCommissionPct = 0;
                decSalesRepCommissionPct = 0;


                decCommissionPct = RateCodeItem.SalesCommissionPercent;
                // The share is rounded to three decimals with decimal.Round's default to-even
                // rule. For example, 10 / 3 gives 3.333. The divisor is the caller's count, not
                // SalesReps.Count, so the shares need not add up to the full percent.
                decSalesRepCommissionPct = decimal.Round(decCommissionPct / NoOfEligibleSalesReps, 3);

                //I should only do this if the manual flag was not checked
                for (i = 0; i <= System.Convert.ToInt32(SalesReps.Count - 1); i++)
                {
                    // Reps whose percent was set by hand keep it.
                    if (SalesReps[i].ManualOverrideFlag == false)
                    {
                        SalesReps[i].SalesRepCommissionPercent = decSalesRepCommissionPct;
                    }
                }
            }
            
            /// <summary>
            /// Returns false when the ship customer already has a pending certification from an
            /// order for this product, and true otherwise.
            /// </summary>
            public virtual bool SetCertificationValues()
            {
                if (!IsCertificationExists())
                {
                    return false;
                }

                return true;
            }

            /// <summary>
            /// Returns true when there is no ship customer. It returns false, and asserts
            /// ORD_CERTIFICATION_EXISTS_ISSUE, when a matching certification is found.
            /// </summary>
            protected virtual bool IsCertificationExists()
            {
                if (ShipMasterCustomerId.Length == 0)
                {
                    return true;
                }

                short i = 0;
                try
                {
                    for (i = 0; i <= System.Convert.ToInt16(ShipCustomer.Certifications.Count - 1); i++)
                    {
                        CertificationCustomerCertification oCertCustomerItem = (CertificationCustomerCertification)ShipCustomer.Certifications[i];

                        // A match needs the same organization, unit and ship customer, a
                        // certification code equal to ParentProduct, a non-empty order number and
                        // status "PENDING".
                        if (oCertCustomerItem.OrganizationId == this.OrganizationId
                            && oCertCustomerItem.OrganizationUnitId == this.OrganizationUnitId
                            && oCertCustomerItem.MasterCustomerId == ShipMasterCustomerId
                            && oCertCustomerItem.SubcustomerId == ShipSubCustomerId
                            && oCertCustomerItem.CertificationCode == ParentProduct
                            && oCertCustomerItem.OrderNumber.Length > 0
                            && oCertCustomerItem.CertificationStatusCode == "PENDING")
                        {
                            ValidationIssues.Assert(true, new IssueBase("ORD_CERTIFICATION_EXISTS_ISSUE", this, null, new string[] { Product.ShortName }));
                            return false;
                        }
                    }
                }
                catch (System.Exception)
                {
                }
                // This is also reached when walking the certifications throws, because the
                // exception is caught and dropped.
                return true;
            }

            /// <summary>
            /// Checks that the certification product can be ordered. The three availability issue
            /// keys are removed first so that only the current result remains. The checks run in
            /// order and only the first failure is asserted. A missing product or certification
            /// returns false without asserting any issue.
            /// </summary>
            protected virtual bool IsCertificationValidForOrder()
            {
                bool retVal = true;
                ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_PRODUCT_NOT_AVAILABLE_TO_ORDER_ISSUE", this, null));
                ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_PRODUCT_NOT_AVAILABLE_FOR_ORDER_DATE_ISSUE", this, null));
                ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_PRODUCT_NOT_AVAILABLE_FOR_CUSTOMER_TYPE_ISSUE", this, null));
                if ((Product != null) && (Product.Certification != null))
                {
                    if ((Product.ValidFlag == false) | (Product.AvailableToOrdersFlag == false))
                    {
                        ValidationIssues.Assert(true, new IssueBase("ORD_PRODUCT_NOT_AVAILABLE_TO_ORDER_ISSUE", this, null, new string[] { ProductName()}));
                        retVal = false;
                    }
                    else if (!((Product.AvailableDate <= OrderMaster.OrderDate) 
                        && ((Product.ExpirationDate == DateTime.MinValue) || (Product.ExpirationDate >= OrderMaster.OrderDate))))
                    {
                        ValidationIssues.Assert(true, new IssueBase("ORD_PRODUCT_NOT_AVAILABLE_FOR_ORDER_DATE_ISSUE", this, null, new string[] {ProductName()}));
                        retVal = false;
                    }
                    else if ((ShipCustomer != null) && (!Utilities.StringsEqual(Product.Certification.CustomerTypeCode, ShipCustomer.RecordType)))
                    {
                        ValidationIssues.Assert(true, new IssueBase("ORD_PRODUCT_NOT_AVAILABLE_FOR_CUSTOMER_TYPE_ISSUE", this, null, new string[] { Product.ShortName, Product.Certification.CustomerTypeCode}));
                        retVal = false;
                    }
                }
                else
                {
                    retVal = false;
                }
                return retVal;
            }

            /// <summary>
            /// Handles terminating a membership line that some completed certification counted as a
            /// purchase requirement. It raises a response-required issue and, if the user answers
            /// "yes", cancels the linked recertification. It returns true on every path.
            /// </summary>
            protected virtual bool CheckCertificationExpiration()
            {
                bool retVal = true;
                bool bFound = false;
                bool bExpirationIssueFound = false;

                // Runs only for subsystem "MBR" when FulfillStatusCode is "T" and that property
                // was just changed.
                if (Utilities.StringsEqual(this.Subsystem, "MBR") && Utilities.StringsEqual(this.FulfillStatusCode, "T")
                    && this.get_IsPropertyValueChanged("FulfillStatusCode"))
                {
                    foreach (CertificationCustomerCertification oCertCustomerItem in ShipCustomer.Certifications)
                    {
                        // Only completed certifications count, and only those with no expiration
                        // date or one that falls after this line's CycleEndDate.
                        if (Utilities.StringsEqual(oCertCustomerItem.CertificationStatusCode, "COMPLETED") && (oCertCustomerItem.CertificationExpirationDate == DateTime.MinValue || CycleEndDate < oCertCustomerItem.CertificationExpirationDate))
                        {
                            foreach (CertificationCustomerRequirement oRequirementitem in oCertCustomerItem.Requirements)
                            {
                                foreach (CertificationCustomerRequirementDetail oDetailItem in oRequirementitem.Details)
                                {
                                    if (Utilities.StringsEqual(oDetailItem.CRTRequirementDetailInfo.RequirementTypeCode.ToUpper(), "PRODUCT") && (Utilities.StringsEqual(oDetailItem.CRTRequirementDetailInfo.RequirementMetCode.ToUpper(), "PURCHASE")))
                                    {
                                        // The requirement detail must point at this exact order
                                        // number and line number.
                                        if (Utilities.StringsEqual(oDetailItem.OrderNumber, this.OrderNumber) && System.Convert.ToInt32(oDetailItem.OrderLineNumber) == this.OrderLineNumber)
                                        {
                                            // The flag is true only while the issue is not yet in
                                            // the list, so the question is asked once. It is
                                            // overwritten at each match, so the last match
                                            // decides. bFound records whether any matching
                                            // certification has a pending renewal.
                                            bExpirationIssueFound = !ValidationIssues.Contains(IssueBase.GetIssueKey("ORD_CERTIFICATION_EXPIRATION_ISSUE", this, null));
                                            bFound = bFound || (oCertCustomerItem.RenewalInfo != null);
                                            string sValue = "";
                                            string sIssue = IssueBase.GetIssueKey("ORD_CERTIFICATION_EXPIRATION_ISSUE", this, null);
                                            // Reads the user's answer to the expiration issue,
                                            // with "no" as the default response. Only "yes" (in
                                            // any case) cancels the renewal.
                                            if (ValidationIssues.HandleResponseRequiredIssue(sIssue, ref sValue, new string[] {"no"}, new string[] {""}))
                                            {
                                                if (sValue.ToLower() == "yes")
                                                {
                                                    if (oCertCustomerItem.RenewalInfo != null)
                                                    {
                                                        oCertCustomerItem.RenewalInfo.CertificationStatusCode = "CANCELLED";
                                                    }
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                
                    StringBuilder sb = new StringBuilder();
                    sb.Append("Membership that is being");
                    // The message text is built only when the issue is being raised. Because this
                    // block requires status "T", the " terminated " wording is the one that is
                    // appended.
                    if (bExpirationIssueFound)
                    {
                        if (this.FulfillStatusCode == "T")
                        {
                            sb.Append(" terminated ");
                        }
                        else if (this.FulfillStatusCode == "X")
                        {
                            sb.Append(" tranferred ");
                        }

                        sb.Append(" was the requirement for a certification(s) earned by customer. ");

                        if (bFound)
                        {
                            sb.Append("Also, a recertification linked to certification is pending.");
                        }  
                        sb.Append("What do you want to do?");
                    }

                    // Assert with a false condition leaves the issue unraised, so the message only
                    // matters when bExpirationIssueFound is true.
                    ValidationIssues.Assert(bExpirationIssueFound, new IssueBase("ORD_CERTIFICATION_EXPIRATION_ISSUE", this, null, new string[] { sb.ToString()}));
                }

                return retVal;
            }

            /// <summary>
            /// This will reset the download permissions for rows in the DCD download info table so that they can be downloaded by the customer.
            /// </summary>
            public override bool ResetDownloadPermission(long FileId)
            {
                // Both the order's download record and the product's file setup must exist for
                // FileId. The reset applies only to files with limited downloads, and it returns
                // true only in that case.
                OrderDetailECDInfo orderEcdInfo = null;
                Milerel.API.Generated.DigitalContentDeliveryInfo.DigitalContentDeliverySetup dcd = null;

                orderEcdInfo = (OrderDetailECDInfo)(this.DCDInfoList.Expand().Find(o => o.FileId == FileId));

                dcd = (this.Product.DCDFiles.Expand().Find(o => o.FileId == FileId));

                if (orderEcdInfo != null && dcd != null)
                {
                    if (dcd.LimitedDownloadsFlag == true)
                    {
                        orderEcdInfo.DownloadCount = 0;
                        // A reset file is available again, whatever its status was before.
                        orderEcdInfo.Status = "AVAILABLE";
                        // The new deadline counts from the server's current time, not the order
                        // date. For example, DAY with 7 gives now plus 7 days. Any other unit, or
                        // an allowed time of 0 or less, leaves the existing DownloadUntilDate as
                        // it was.
                        if (Utilities.StringsEqual(dcd.TimeToDownloadUnitCode,"DAY") && dcd.AllowedTimeToDownload > 0)
                        {
                            orderEcdInfo.DownloadUntilDate = Global.ServerDateTime.AddDays(dcd.AllowedTimeToDownload);
                        }
                        else if (Utilities.StringsEqual(dcd.TimeToDownloadUnitCode, "MONTH") && dcd.AllowedTimeToDownload > 0)
                        {
                            orderEcdInfo.DownloadUntilDate = Global.ServerDateTime.AddMonths(dcd.AllowedTimeToDownload);
                        }
                        else if (Utilities.StringsEqual(dcd.TimeToDownloadUnitCode, "YEAR") && dcd.AllowedTimeToDownload > 0)
                        {
                            orderEcdInfo.DownloadUntilDate = Global.ServerDateTime.AddYears(dcd.AllowedTimeToDownload);
                        }
    
                        return true;
                    }
                }

                return false;
            }
            
            /// <summary>
            /// Adds download records for the given product file IDs after validating count,
            /// duplicates and membership. It returns false at once unless the subsystem is "ECD".
            /// It returns the validation result even when some files are later skipped for being
            /// outside their validity window.
            /// </summary>
            public override bool AddDCDFiles(long[] FileIDs)
            {
                bool bvalid = true;
                int iFilesCount = 0;
                int iDCDCount = 0;
                OrderDetailECDInfo detailInfo = null;
                int iLength = 0;
                DigitalContentDeliverySetup dcd = null;

                if (!Utilities.StringsEqual(this.Subsystem, "ECD"))
                {
                    return false;
                }

                // GetUpperBound(0) + 1 is the array length, so an empty array gives 0.
                iFilesCount = FileIDs.GetUpperBound(0) + 1;
                iDCDCount = this.DCDInfoList.Count;

                //validate count first
                if (iDCDCount == 0 && this.OrderQuantity == 1)
                {
                    if (iFilesCount > this.Product.DCDFiles.Count)
                    {
                        //the number of files were add does not match order quantity
                        ValidationIssues.Assert(true, new IssueBase("ORD_FILES_DOES_NOT_MATCH_ORDER_QUANTITY_ISSUE", this, null));
                        bvalid = false;
                    }
                }
                else
                {
                    // The test reduces to existing records exceeding OrderQuantity. For example,
                    // quantity 2 with 3 records already present raises the issue whatever the
                    // number of files passed.
                    if (iDCDCount > 0 && ((iFilesCount + iDCDCount) > (this.OrderQuantity + iFilesCount)))
                    {
                        //the number of files were add does not match order quantity
                        ValidationIssues.Assert(true, new IssueBase("ORD_FILES_DOES_NOT_MATCH_ORDER_QUANTITY_ISSUE", this, null));
                        bvalid = false;
                    }
                    else if (IsDDCFileAlreadyAdded(FileIDs))
                    {
                        //verify no duplicates passed in with the order already created
                        ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_DCD_FILE_ID_ISSUE", this, null));
                        bvalid = false;
                    }
                    else
                    {
                        // Every passed ID must be one of the product's DCD files. The first
                        // unknown ID raises the issue and stops the loop.
                        for (iLength = FileIDs.GetLowerBound(0); iLength <= FileIDs.GetUpperBound(0); iLength++)
                        {
                            //validate the file given is in the list of produc's DC filess
                            if (this.Product.DCDFiles.Expand().Find(o => o.FileId == FileIDs[iLength]) == null)
                            {
                                bvalid = false;
                                ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_DCD_FILE_ID_ISSUE", this, null));
                                break;
                            }
                        }
                    }
                }

                if (bvalid == true)
                {
                    // Clearing both keys on success drops issues left over from an earlier failed
                    // call.
                    ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_FILES_DOES_NOT_MATCH_ORDER_QUANTITY_ISSUE", this, null));
                    ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_INVALID_DCD_FILE_ID_ISSUE", this, null));

                    for (iLength = FileIDs.GetLowerBound(0); iLength <= FileIDs.GetUpperBound(0); iLength++)
                    {
                        dcd = this.Product.DCDFiles.Expand().Find(o => o.FileId == FileIDs[iLength]);

                        if (dcd != null)
                        {
                            //  VALID_FROM > today date OR today date > VALID_TO 

                            if (dcd.ValidFrom > Global.ServerDateTime.Date || (dcd.ValidTo != DateTime.MinValue && dcd.ValidTo < Global.ServerDateTime.Date))
                            {
                                //you cannot issue back orders
                                if (this.IsNewObjectFlag != true)
                                {
                                    ValidationIssues.Assert(true, new IssueBase("ORD_FILE_NOT_AVAILABLE_AS_OF_ORDER_DATE_ISSUE", this, null));
                                }
                                continue;
                            }

                            detailInfo = (OrderDetailECDInfo)this.DCDInfoList.Add();
                            detailInfo.FileId = FileIDs[iLength];

                            // Here the deadline counts from the order date. For example, MONTH
                            // with 3 and an order date of the 10th gives the 10th three months
                            // later. Unknown units or non-positive times give MinValue, meaning no
                            // deadline.
                            if (Utilities.StringsEqual(dcd.TimeToDownloadUnitCode, "DAY") && dcd.AllowedTimeToDownload > 0)
                            {
                                detailInfo.DownloadUntilDate = this.OrderDate.AddDays(dcd.AllowedTimeToDownload);
                            }
                            else if (Utilities.StringsEqual(dcd.TimeToDownloadUnitCode, "MONTH") && dcd.AllowedTimeToDownload > 0)
                            {
                                detailInfo.DownloadUntilDate = this.OrderDate.AddMonths(dcd.AllowedTimeToDownload);
                            }
                            else if (Utilities.StringsEqual(dcd.TimeToDownloadUnitCode, "YEAR") && dcd.AllowedTimeToDownload > 0)
                            {
                                detailInfo.DownloadUntilDate = this.OrderDate.AddYears(dcd.AllowedTimeToDownload);
                            }
                            else
                            {
                                detailInfo.DownloadUntilDate = DateTime.MinValue;
                            }

                            // A record whose deadline is today or earlier starts as NOT_AVAILABLE.
                            // Records with no deadline are always AVAILABLE.
                            if ((detailInfo.DownloadUntilDate != DateTime.MinValue) && (System.DateTime.Compare(Global.ServerDateTime.Date, detailInfo.DownloadUntilDate) >= 0))
                            {
                                detailInfo.Status = "NOT_AVAILABLE";
                            }
                            else
                            {
                                detailInfo.Status = "AVAILABLE";
                            }

                            detailInfo.StatusDate = DateTime.MinValue;
                        }
                    }
                }

                return bvalid;
            }

            /// <summary>
            /// Returns true when any passed ID already has a download record on this line. Repeats
            /// within FileIDs itself are not compared with each other.
            /// </summary>
            protected virtual bool IsDDCFileAlreadyAdded(long[] FileIDs)
            {
                OrderDetailECDInfo item = null;
                long i = 0;

                for (i = FileIDs.GetLowerBound(0); i <= FileIDs.GetUpperBound(0); i++)
                {
                    foreach (BusinessObject o in this.DCDInfoList)
                    {
                        item = (OrderDetailECDInfo)o;
                        if (item.FileId == FileIDs[i])
                        {
                            return true;
                        }
                    }
                }

                return false;
            }
            
            /// <summary>
            /// Runs stored procedure ECD620_SP for the current organization and unit. It returns
            /// the procedure's validation messages, one per line, on failure, or a fixed success
            /// sentence otherwise. Callers can only tell the two apart by the text.
            /// </summary>
            public virtual string ExecuteECD620_SP(string strRunMode, string strProductCode, string strParentProduct, string Filter, bool InsertFilesIntoECDTable, long pTRSJobId = 0)
            {
                IStoredProcedureRequest req = null;
                IQueryRequest queryReq = null;
                IQueryResult res = null;
                StringBuilder sb = null;

                // A job ID of 0 means none was given, so the next trs_job number is drawn.
                if (pTRSJobId == 0)
                {
                    pTRSJobId = Global.App.NextNumber(BusinessContext, "trs_job", "trs_job_id");
                }

                //Execute stored procedure
                req = new StoredProcedureRequest("ECD620_SP");
                IStoredProcedureParameterItems invocationParams = req.InvocationParameters;

                //Add procedure parameters here. 
                invocationParams.Add(new StoredProcedureParameterItem("pn_Trs_JOB_ID", pTRSJobId, ParameterDirection.Input));
                invocationParams.Add(new StoredProcedureParameterItem("pv_Run_Mode", strRunMode, ParameterDirection.Input));
                invocationParams.Add(new StoredProcedureParameterItem("pv_Org_ID", BusinessContext.OrgId, ParameterDirection.Input));
                invocationParams.Add(new StoredProcedureParameterItem("pv_Org_Unit_ID", BusinessContext.OrgUnitId, ParameterDirection.Input));
                invocationParams.Add(new StoredProcedureParameterItem("pd_Process_Date", Global.App.ServerDateTime, ParameterDirection.Input));
                invocationParams.Add(new StoredProcedureParameterItem("pv_Product_Code", strProductCode, ParameterDirection.Input));
                invocationParams.Add(new StoredProcedureParameterItem("pv_Parent_Product", strParentProduct, ParameterDirection.Input));
                // Filter must not be null, since ToString is called on it.
                invocationParams.Add(new StoredProcedureParameterItem("pv_Additional_Filter", Filter.ToString(), ParameterDirection.Input));
                invocationParams.Add(new StoredProcedureParameterItem("pb_Insert_Records", InsertFilesIntoECDTable, ParameterDirection.Input));
                // The three output parameters are registered so the call matches the procedure's
                // signature, but their values are not read here.
                invocationParams.Add(new StoredProcedureParameterItem("pn_Error_Code", 0, ParameterDirection.Output));
                invocationParams.Add(new StoredProcedureParameterItem("pv_Error_Msg", "", ParameterDirection.Output));
                invocationParams.Add(new StoredProcedureParameterItem("pv_Log_Msg", "", ParameterDirection.Output));

                //Execute stored procedure
                queryReq = new QueryRequest(req);
                res = Global.App.Execute(BusinessContext, queryReq);

                if (!res.Success)
                {
                    sb = new StringBuilder();

                    for (int iLength = 0; iLength <= res.ValidationMessages.Count -1; iLength++)
                    {
                        sb.Append(res.ValidationMessages[iLength]);
                        sb.Append(Environment.NewLine);
                    }

                    return sb.ToString();
                }
                else
                {
                    return "ECD620 executed successfully.";
                }
            }

            /// <summary>
            /// Sets FulfillStatusCode from GetFufillStatusCode and, when it is "A", requests every
            /// file the product has through AddDCDFiles. Nothing happens when the product has no
            /// DCDFiles list.
            /// </summary>
            public virtual void SetECDValues()
            {
                if(this.Product.DCDFiles != null)
                {
                    //create digital content requests if fulfillstatus is the correct value.
                    this.FulfillStatusCode = GetFufillStatusCode();
                    if(this.FulfillStatusCode == "A")
                    {
                        //create new digital content delivery request
                        long[] FileIDs = new long[this.Product.DCDFiles.Count];

                        for(int i = 0; i <= (this.Product.DCDFiles.Count - 1); i++)
                        {
                            FileIDs[i] = this.Product.DCDFiles[i].FileId;
                        }

                        this.AddDCDFiles(FileIDs);
                    }                
                }
            }

            /// <summary>
            /// Returns "A" when the product has any DCD_SETUP row whose VALID_FROM is later than
            /// today, meaning the content is not released yet, and "N" otherwise, including when
            /// the query fails.
            /// </summary>
            public virtual string ProductIsDigitalPreOrder()
            {
                ISelectRequest iSelect = new SelectRequest("ECD");
                IQueryResult iQueryResult = null;
                long lProduct = this.Product.ProductId;

                iSelect.Tables.Add("DCD_SETUP");
                iSelect.Tables["DCD_SETUP"].ResultColumns.Add("VALID_FROM");
                iSelect.Parameters.Add(new ParameterItem("DCD_SETUP", "PRODUCT_ID", "dsPRODUCT_ID", lProduct));
                iSelect.Parameters.Add(new ParameterItem("DCD_SETUP", "VALID_FROM", "dsVALID_FROM", Global.App.ServerDateTime.Date, ParameterDirection.Input, QueryOperatorType.GreaterThan));

                iQueryResult = Global.App.Execute(BusinessContext, iSelect);

                if (iQueryResult.Success && iQueryResult.DataSet!= null && iQueryResult.DataSet.Tables.Count == 1 && iQueryResult.DataSet.Tables[0].Rows.Count > 0)
                {
                    return "A";
                }
                else
                {
                    return "N";
                }
            }

            /// <summary>
            /// Lazily caches the send-log entry with the highest Status value in descending order.
            /// It is computed only when there is a ship customer. While the list is empty the cache
            /// stays null, so it is recomputed on the next read.
            /// </summary>
            public override Milerel.API.Generated.DigitalContentDeliveryInfo.DigitalContentDeliverySendLog LastDCDFileDownLoad
            {
                get
                {
                   if(_DCDFileDownLoadInfo == null && ShipCustomer != null)
                   {
                       if(this.DCDFileDownLoadInfoList.Expand().Count > 0)
                       {
                           _DCDFileDownLoadInfo = DCDFileDownLoadInfoList.Select(a => (Milerel.API.Generated.DigitalContentDeliveryInfo.DigitalContentDeliverySendLog)a).OrderByDescending(a => a.Status).FirstOrDefault();
                       }
                   }
                   return _DCDFileDownLoadInfo;
                }
            }

            /// <summary>
            /// Refreshes the cached fund-raising ship customer from oNewDetail and returns it. The
            /// result can be null.
            /// </summary>
            public virtual FundRaisingCustomer GetFundRaisingShipCustomer(OrderDetail oNewDetail)
            {
                SetFundRaisingShipCustomer(oNewDetail);
              
               return _FundRaisingShipCustomer;
            }

            /// <summary>
            /// Keeps _FundRaisingShipCustomer in step with oNewDetail's ship customer. A null
            /// detail changes nothing and an empty ship ID clears the cache. The cache is reloaded
            /// only when the master or sub customer ID differs from the cached one.
            /// </summary>
            public virtual void SetFundRaisingShipCustomer(OrderDetail oNewDetail)
            {
                if (oNewDetail != null)
                {
                    if(string.IsNullOrEmpty(oNewDetail.ShipMasterCustomerId))
                    {
                        _FundRaisingShipCustomer = null;
                    }
                    else if ((_FundRaisingShipCustomer == null || _FundRaisingShipCustomer.MasterCustomerId != oNewDetail.ShipMasterCustomerId) || _FundRaisingShipCustomer.SubCustomerId != oNewDetail.ShipSubCustomerId)
                    {
                        // When the ship customer is the same as the order master's fund-raising
                        // bill customer, that already-loaded object is reused instead of being
                        // looked up again through OrderCommon.HelperObject.
                        if (oNewDetail.OrderMaster != null && (oNewDetail.OrderMaster as OrderMaster).FundRaisingBillCustomer != null
                            && (oNewDetail.OrderMaster as OrderMaster).FundRaisingBillCustomer.MasterCustomerId == oNewDetail.ShipMasterCustomerId &&
                            (oNewDetail.OrderMaster as OrderMaster).FundRaisingBillCustomer.SubCustomerId == oNewDetail.ShipSubCustomerId)
                                _FundRaisingShipCustomer = (oNewDetail.OrderMaster as OrderMaster).FundRaisingBillCustomer;
                        else
                            _FundRaisingShipCustomer = OrderCommon.HelperObject.GetFundRaisingCustomer(BusinessContext, oNewDetail.ShipMasterCustomerId, oNewDetail.ShipSubCustomerId);
                    }
                }
            }

            /// <summary>
            /// Passes this line to the overload that takes a detail, so the current line is the one
            /// used.
            /// </summary>
            public virtual void AddOrderFundRaisingDetail()
            {
                AddOrderFundRaisingDetail(this);
            }
        }
    }
}
