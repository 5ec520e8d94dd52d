/*
 * Fills in and validates the advertising details of one order line, reading almost everything from
 * the parent order detail reached through the owning collection. SetDefaults runs the base
 * defaults first. Only when the parent is an OrderDetail in the "ADV" subsystem does it go on: it
 * copies ad type, ad size and the master flag from the product. A master line then takes its
 * values from the product, order master, advertising media, rate code and ship customer. A
 * surcharge line instead copies them from its parent line's advertising detail. Both paths end in
 * SetConditionalReadOnlyFields, and Validate checks LinkedSubProductId only when it changed,
 * before base validation.
 */
using System;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.ProductInfo;
using TIMSS.Common;

namespace Milerel.API.Base.OrderInfo
{
    /// <summary>
    /// Extends the generated advertising detail with defaulting, read-only and validation rules;
    /// the generated base supplies the properties these rules read and write.
    /// </summary>
    [Serializable()]
    public class OrderAdvertisingDetail : Generated.OrderInfo.OrderAdvertisingDetail
    {
        /// <summary>The subscription the ad was placed in, its ad number there and the issue it runs in.</summary>
        public virtual string SubscriptionID { get; set; }
        public virtual string AdNumber { get; set; }
        public virtual Milerel.API.Generated.SubscriptionInfo.SubscriptionIssue CopyChangeOrderResult { get; set; }

        /// <summary>
        /// The constructors only pass through to the generated base, so deserialization, loading
        /// from a DataRow in a collection and schema-based construction behave as in the base.
        /// </summary>
        public OrderAdvertisingDetail(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) {}
        public OrderAdvertisingDetail() : base() {}
        public OrderAdvertisingDetail(BusinessObjectCollection Container) : base(Container) {}
        public OrderAdvertisingDetail(BusinessObjectCollection Container, System.Data.DataRow Row) : base(Container, Row) {}
        public OrderAdvertisingDetail(Schema Schema) : base(Schema) {}

        /// <summary>
        /// Parent detail object associated to this object
        /// </summary>
        private Generated.OrderInfo.OrderDetail ParentDetailObject
        {
            // This is null when the container has no parent or the parent is not an OrderDetail.
            // SetDefaults checks both before going further, but SetLinkedProductId, GetAdDate and
            // SetConditionalReadOnlyFields dereference it directly, so they expect such a parent
            // to exist.
            get { return (this.Container.ParentObject as Generated.OrderInfo.OrderDetail); }
        }

        /// <summary>
        /// Override Validate.
        /// </summary>
        public override void Validate()
        {
            // Only a changed LinkedSubProductId is checked, so an unchanged stored value is not
            // re-validated each time; this runs before base.Validate so a rolled-back value is
            // what base validation sees.
            if (get_IsPropertyValueChanged("LinkedSubProductId"))
                ValidateLinkedSubProductId();

            // Base validation goes at the end
            base.Validate();
        }
        /// <summary>
        /// Override SetDefaults.
        /// </summary>
        public override void SetDefaults()
        {
            // Base defaults run first so the values set below overwrite them and are not
            // overwritten by them.
            base.SetDefaults();

            // Do not run when standalone object
            if (Container.ParentObject == null)
            {
                //Not applicable
            }
            else if (!(Container.ParentObject is Milerel.API.Generated.OrderInfo.OrderDetail))
            {
                //Only OrderDetail Parent applicable
            }
            else if (ParentDetailObject.Subsystem != "ADV")
            {
                // Only run for advertising products
            }
            else
            {
                // If the product has no AdvertisingProduct, ad type and size keep their base
                // defaults; MasterProductFlag is copied either way and picks the branch below.
                if (ParentDetailObject.Product.AdvertisingProduct != null)
                {
                    this.AdTypeCode = ParentDetailObject.Product.AdvertisingProduct.AdTypeCode;
                    this.AdSizeCode = ParentDetailObject.Product.AdvertisingProduct.AdSizeCode;
                }
                this.MasterProductFlag = ParentDetailObject.Product.MasterProductFlag;

                // A master line builds its values from the order and product; a non-master line
                // inherits them from its parent line.
                if (this.MasterProductFlag)
                    SetMasterDetailDefaults();
                else
                    SetSurchargeDetailDefaults();

                // The read-only flags depend on MasterProductFlag and InvoiceRuleCode set above,
                // so this step has to come after them.
                SetConditionalReadOnlyFields();
            } // end if Container.ParentObject
        }
        /// <summary>
        /// Stores the id, then fills the linked parent, code, subsystem and type from the parent
        /// line's AdvertisingMedia, not from the passed id. If the media or its LinkedProductInfo
        /// is null, only LinkedProductId changes.
        /// </summary>
        public override void SetLinkedProductId(long value)
        {
            //always set class prop
            this.LinkedProductId = value;
            if (ParentDetailObject.AdvertisingMedia != null && ParentDetailObject.AdvertisingMedia.LinkedProductInfo != null)
            {
                this.LinkedParentProduct = ParentDetailObject.AdvertisingMedia.LinkedParentProduct;
                this.LinkedProductCode = ParentDetailObject.AdvertisingMedia.LinkedProductCode;
                this.LinkedProductSubsystem = ParentDetailObject.AdvertisingMedia.LinkedProductSubsystem;
                this.LinkedProductTypeCode = ParentDetailObject.AdvertisingMedia.LinkedProductInfo.ProductTypeCode;
            } // end if ParentDetailObject.AdvertisingMedia
        }

        public virtual void SetMasterDetailDefaults()
        {
            this.InsertionOrderNumber = ParentDetailObject.OrderNumber + ParentDetailObject.OrderLineNumber.ToString().PadLeft(3, '0');

            if (ParentDetailObject.Product.AdvertisingProduct != null)
            {
                this.AdColorWebmediaCode = ParentDetailObject.Product.AdvertisingProduct.AdColorWebmediaCode;
                this.AdPremiumPositionCode = ParentDetailObject.Product.AdvertisingProduct.AdPremiumPositionCode;
                this.AssociatedProductTypeCode = ParentDetailObject.Product.AdvertisingProduct.AssociatedProductTypeCode;
                // Frequency credit needs both a size code on this line and a loaded size record on
                // the product. Earned page percent additionally needs a rate code item that
                // credits earned pages.
                if (this.AdSizeCode.Length > 0 && ParentDetailObject.Product.AdvertisingProduct.AdSize != null)
                {
                    if (ParentDetailObject.RateCodeItem != null && ParentDetailObject.RateCodeItem.CreditsAdvertisingEarnedPageFlag)
                        this.EarnedPagePercent = ParentDetailObject.Product.AdvertisingProduct.AdSize.AdSizePercent;
                    this.FrequencyCreditQuantity = ParentDetailObject.Product.AdvertisingProduct.AdSize.FrequencyCreditQuantity;
                }
            }
            // Contract tear sheet quantities override the current values only when positive, so a
            // zero on the contract leaves the existing value.
            if (ParentDetailObject.OrderMaster.AdvertisingContractId > 0)
            {
                if (ParentDetailObject.OrderMaster.AdvertisingContract.TearSheetAdvertiserQuantity > 0M)
                    this.AdvertiserTearSheetQuantity = ParentDetailObject.OrderMaster.AdvertisingContract.TearSheetAdvertiserQuantity;
                if (ParentDetailObject.OrderMaster.AdvertisingContract.TearSheetAgencyQuantity > 0M)
                    this.AgencyTearSheetQuantity = ParentDetailObject.OrderMaster.AdvertisingContract.TearSheetAgencyQuantity;
            }
            // Under the media's CUSTOM invoice rule the invoice-available date comes from the
            // media; any other rule uses the same date that GetAdDate computes for AdDate.
            if (ParentDetailObject.AdvertisingMedia != null)
            {
                // InvoiceRuleCode is taken from Product.AdvertisingProduct when the product has one.
                if (ParentDetailObject.Product.AdvertisingProduct != null)
                    this.InvoiceRuleCode = ParentDetailObject.Product.AdvertisingProduct.InvoiceRuleCode;
                // The linked product is set before either GetAdDate call, because GetAdDate
                // returns a product, meeting or exhibition date only when LinkedProductId is above
                // zero.
                if (ParentDetailObject.AdvertisingMedia.LinkedProductId > 0)
                    SetLinkedProductId(ParentDetailObject.AdvertisingMedia.LinkedProductId);
                // Set the AvailableToInvoiceDate
                if (string.Equals(ParentDetailObject.AdvertisingMedia.InvoiceRuleCode, "CUSTOM"))
                    this.AvailableToInvoiceDate = ParentDetailObject.AdvertisingMedia.AvailableToInvoiceDate;
                else
                    this.AvailableToInvoiceDate = GetAdDate(ParentDetailObject.AdvertisingMedia.MediaTypeCode);
                // Set the AdDate
                this.AdDate = GetAdDate(ParentDetailObject.AdvertisingMedia.MediaTypeCode);
                // Issue-based media make a linked product mandatory for this line.
                if (string.Equals(ParentDetailObject.AdvertisingMedia.MediaTypeCode, "ISSUE_BASED"))
                    this.set_Required("LinkedProductId", true);

                // Due dates are copied from the media only when it is neither issue-based nor
                // term-based; for those two types the dates keep their prior values.
                if (!Utilities.StringInArr(ParentDetailObject.AdvertisingMedia.MediaTypeCode, new String[] { "ISSUE_BASED", "TERM_BASED" }))
                {
                    this.ArtDueDate = ParentDetailObject.AdvertisingMedia.ArtDueDate;
                    this.CopyDueDate = ParentDetailObject.AdvertisingMedia.CopyDueDate;
                    this.CameraReadyDueDate = ParentDetailObject.AdvertisingMedia.CameraReadyDueDate;
                    this.DigitalFileDueDate = ParentDetailObject.AdvertisingMedia.DigitalFileDueDate;
                }
            }
            if (ParentDetailObject.RateCodeItem != null)
                this.CreditsFulfillFreqFlag = ParentDetailObject.RateCodeItem.AdvertisingFulfillsFrequencyFlag;

            // Get the DirectoryName
            if (ParentDetailObject.ShipMasterCustomerId.Length > 0)
            {
                // A non-empty directory name on the ship customer's advertising record wins;
                // otherwise the customer's label name is used, even when there is no advertising
                // record.
                if (ParentDetailObject.ShipCustomer.AdvertisingCustomer != null && !(string.Equals(ParentDetailObject.ShipCustomer.AdvertisingCustomer.DirectoryName, "")))
                    this.DirectoryName = ParentDetailObject.ShipCustomer.AdvertisingCustomer.DirectoryName;
                else
                    this.DirectoryName = ParentDetailObject.ShipCustomer.LabelName;
            }
            if (ParentDetailObject.ShipMasterCustomerId.Length > 0)
            {
                // The directory description has no fallback and is set only from a non-empty
                // advertising record value.
                if (ParentDetailObject.ShipCustomer.AdvertisingCustomer != null && !(string.Equals(ParentDetailObject.ShipCustomer.AdvertisingCustomer.DirectoryDescription, "")))
                    this.DirectoryDescription = ParentDetailObject.ShipCustomer.AdvertisingCustomer.DirectoryDescription;
            }
            // Get the AdvertisingRateCardYearCode
            if (ParentDetailObject.OrderMaster.AdvertisingRateCardYearCode.Length > 0)
                this.AdvertisingRateCardYearCode = ParentDetailObject.OrderMaster.AdvertisingRateCardYearCode;

            // Get Agency Sub-Customer
            if (ParentDetailObject.OrderMaster.AdvertisingAgencyMasterCustomerId.Length > 0)
            {
                // The two agency ids are copied together, and only when the order master names an
                // agency master customer, so an empty id leaves both untouched.
                this.AgencyMasterCustomerID = ParentDetailObject.OrderMaster.AdvertisingAgencyMasterCustomerId;
                this.AgencySubCustomerID = ParentDetailObject.OrderMaster.AdvertisingAgencySubCustomerId;
            }
        }

        /// <summary>
        /// Runs for a non-master line. When the parent line has an advertising detail, this copies
        /// its insertion number, issue, dates, pages, directory name and agency, so the surcharge
        /// matches the ad it belongs to. With no such parent, nothing is set.
        /// </summary>
        public virtual void SetSurchargeDetailDefaults()
        { 
            if (ParentDetailObject.ParentDetail != null
                && ParentDetailObject.ParentDetail.OrderAdvertisingDetail != null)
            {
                //copy down parent props
                this.InsertionOrderNumber = ParentDetailObject.ParentDetail.OrderAdvertisingDetail.InsertionOrderNumber;

                // Issue sequence, advertisement id, text and tear sheet quantities are copied only
                // when the parent's value is positive or non-empty. The other fields are copied as
                // they are, even when empty.
                if (ParentDetailObject.ParentDetail.OrderAdvertisingDetail.IssueSeq > 0)
                    this.IssueSeq = ParentDetailObject.ParentDetail.OrderAdvertisingDetail.IssueSeq;
                this.SupplementSeq = ParentDetailObject.ParentDetail.OrderAdvertisingDetail.SupplementSeq;
                // SetLinkedProductId fills the linked product codes from this line's own
                // AdvertisingMedia, not from the parent line's detail.
                if (ParentDetailObject.ParentDetail.OrderAdvertisingDetail.LinkedProductId > 0)
                    SetLinkedProductId(ParentDetailObject.ParentDetail.OrderAdvertisingDetail.LinkedProductId);
                this.SectionCode = ParentDetailObject.ParentDetail.OrderAdvertisingDetail.SectionCode;
                if (ParentDetailObject.ParentDetail.OrderAdvertisingDetail.AdvertisementId > 0)
                    this.AdvertisementId = ParentDetailObject.ParentDetail.OrderAdvertisingDetail.AdvertisementId;
                if (ParentDetailObject.ParentDetail.OrderAdvertisingDetail.AdvertisementText.Length > 0)
                    this.AdvertisementText = ParentDetailObject.ParentDetail.OrderAdvertisingDetail.AdvertisementText;
                this.SignatureDate = ParentDetailObject.ParentDetail.OrderAdvertisingDetail.SignatureDate;
                this.ArtDueDate = ParentDetailObject.ParentDetail.OrderAdvertisingDetail.ArtDueDate;
                this.ArtReceivedDate = ParentDetailObject.ParentDetail.OrderAdvertisingDetail.ArtReceivedDate;
                this.CopyDueDate = ParentDetailObject.ParentDetail.OrderAdvertisingDetail.CopyDueDate;
                this.CopyReceivedDate = ParentDetailObject.ParentDetail.OrderAdvertisingDetail.CopyReceivedDate;
                this.CameraReadyDueDate = ParentDetailObject.ParentDetail.OrderAdvertisingDetail.CameraReadyDueDate;
                this.CameraReadyReceivedDate = ParentDetailObject.ParentDetail.OrderAdvertisingDetail.CameraReadyReceivedDate;
                this.ProofSheetSentDate = ParentDetailObject.ParentDetail.OrderAdvertisingDetail.ProofSheetSentDate;
                this.TearSheetSentDate = ParentDetailObject.ParentDetail.OrderAdvertisingDetail.TearSheetSentDate;
                if (ParentDetailObject.ParentDetail.OrderAdvertisingDetail.AdvertiserTearSheetQuantity > 0M)
                    this.AdvertiserTearSheetQuantity = ParentDetailObject.ParentDetail.OrderAdvertisingDetail.AdvertiserTearSheetQuantity;
                if (ParentDetailObject.ParentDetail.OrderAdvertisingDetail.AgencyTearSheetQuantity > 0M)
                    this.AgencyTearSheetQuantity = ParentDetailObject.ParentDetail.OrderAdvertisingDetail.AgencyTearSheetQuantity;
                // InvoiceRuleCode comes from this line's own product, while AvailableToInvoiceDate
                // is taken from the parent line.
                if (ParentDetailObject.Product != null && ParentDetailObject.Product.AdvertisingProduct != null)
                    this.InvoiceRuleCode = ParentDetailObject.Product.AdvertisingProduct.InvoiceRuleCode;
                this.AvailableToInvoiceDate = ParentDetailObject.ParentDetail.OrderAdvertisingDetail.AvailableToInvoiceDate;
                this.AgencyMasterCustomerID = ParentDetailObject.ParentDetail.OrderAdvertisingDetail.AgencyMasterCustomerID;
                this.AgencySubCustomerID = ParentDetailObject.ParentDetail.OrderAdvertisingDetail.AgencySubCustomerID;
                this.PageOrientationCode = ParentDetailObject.ParentDetail.OrderAdvertisingDetail.PageOrientationCode;
                this.PagePositionCode = ParentDetailObject.ParentDetail.OrderAdvertisingDetail.PagePositionCode;
                this.StartPage = ParentDetailObject.ParentDetail.OrderAdvertisingDetail.StartPage;
                this.EndPage = ParentDetailObject.ParentDetail.OrderAdvertisingDetail.EndPage;
                this.AdDate = ParentDetailObject.ParentDetail.OrderAdvertisingDetail.AdDate;
                this.DigitalFileDueDate = ParentDetailObject.ParentDetail.OrderAdvertisingDetail.DigitalFileDueDate;
                this.DigitalFileReceivedDate = ParentDetailObject.ParentDetail.OrderAdvertisingDetail.DigitalFileReceivedDate;
                this.DirectoryName = ParentDetailObject.ParentDetail.OrderAdvertisingDetail.DirectoryName;
                // House, PSA and frequency flags are cleared rather than copied, so a surcharge
                // line never carries them from its parent.
                this.HouseAdFlag = false;
                this.PsaAdFlag = false;
                this.CreditsFulfillFreqFlag = false;              
            }
        }

        /// <summary>
        /// Locks most fields on non-master lines, whose values come from the parent line. Issue and
        /// supplement sequences stay editable only on master lines with issue-based media, and web
        /// delivery only for term-based internet media. Received dates follow
        /// CanUpdateReceivedDate, and the invoice-available date stays open only on master lines
        /// under the CUSTOM rule. Always returns true.
        /// </summary>
        public virtual bool SetConditionalReadOnlyFields()
        {
            // Set Common Conditional ReadOnly fields
            set_ReadOnly("HouseAdFlag", !this.MasterProductFlag);
            set_ReadOnly("PsaAdFlag", !this.MasterProductFlag);
            set_ReadOnly("IssueSeq", !this.MasterProductFlag || ParentDetailObject.AdvertisingMedia == null || !string.Equals(ParentDetailObject.AdvertisingMedia.MediaTypeCode, "ISSUE_BASED"));
            set_ReadOnly("SupplementSeq", !this.MasterProductFlag || ParentDetailObject.AdvertisingMedia == null || !string.Equals(ParentDetailObject.AdvertisingMedia.MediaTypeCode, "ISSUE_BASED"));
            set_ReadOnly("AdvertisementId", !this.MasterProductFlag);
            set_ReadOnly("WebDeliveryMethodCode", (ParentDetailObject.AdvertisingMedia == null || !string.Equals(ParentDetailObject.AdvertisingMedia.MediaTypeCode, "TERM_BASED") || !ParentDetailObject.AdvertisingMedia.InternetMediaFlag));
            set_ReadOnly("AdvertisementStatusCode", !this.MasterProductFlag);
            set_ReadOnly("SignatureDate", !this.MasterProductFlag);
            set_ReadOnly("ArtReceivedDate", !CanUpdateReceivedDate("ArtReceivedDate"));
            set_ReadOnly("CopyReceivedDate", !CanUpdateReceivedDate("CopyReceivedDate"));
            set_ReadOnly("CameraReadyReceivedDate", !CanUpdateReceivedDate("CameraReadyReceivedDate"));
            set_ReadOnly("DigitalFileReceivedDate", !CanUpdateReceivedDate("DigitalFileReceivedDate"));
            set_ReadOnly("ProofSheetSentDate", !this.MasterProductFlag);
            set_ReadOnly("TearSheetSentDate", !this.MasterProductFlag);
            set_ReadOnly("AvailableToInvoiceDate", !this.MasterProductFlag || !string.Equals(this.InvoiceRuleCode, "CUSTOM"));
            set_ReadOnly("PageOrientationCode", !this.MasterProductFlag);
            set_ReadOnly("PagePositionCode", !this.MasterProductFlag);
            set_ReadOnly("StartPage", !this.MasterProductFlag);
            set_ReadOnly("EndPage", !this.MasterProductFlag);

            return true;
        }

        /// <summary>
        /// Returns true for one of the four received-date property names when this is a master line
        /// with no advertisement attached. It also returns true when the attached advertisement's
        /// matching date is still DateTime.MinValue. Any other name gives false. For example, a
        /// master line with AdvertisementId 0 may edit ArtReceivedDate, but with AdvertisementId 5
        /// and that advertisement's ArtReceivedDate filled in it may not.
        /// </summary>
        public virtual bool CanUpdateReceivedDate(string strPropertyName)
        {
            bool returnValue = false;

            // ToUpper makes the name match case-insensitive; a null name throws here.
            switch(strPropertyName.ToUpper())
            {
                case "ARTRECEIVEDDATE":
                    // FLAG on Master?
                    bool bFlag = ((MasterProductFlag) && ((this.AdvertisementId == 0) || ((this.AdvertisementId > 0) && ((this.Advertisement.ArtReceivedDate == DateTime.MinValue)))));

                    if (bFlag)
                        returnValue = true;
                    break;
                case "COPYRECEIVEDDATE":
                    // FLAG on Master?
                    bFlag = ((MasterProductFlag) && ((this.AdvertisementId == 0) || ((this.AdvertisementId > 0) && ((this.Advertisement.CopyReceivedDate == DateTime.MinValue)))));

                    if (bFlag)
                        returnValue = true;
                    break;
                case "CAMERAREADYRECEIVEDDATE":
                    // FLAG on Master?
                    bFlag = ((MasterProductFlag) && ((this.AdvertisementId == 0) || ((this.AdvertisementId > 0) && ((this.Advertisement.CameraReadyReceivedDate == DateTime.MinValue)))));

                    if (bFlag)
                        returnValue = true;
                    break;
                case "DIGITALFILERECEIVEDDATE":
                    // FLAG on Master?
                    bFlag = ((MasterProductFlag) && ((this.AdvertisementId == 0) || ((this.AdvertisementId > 0) && ((this.Advertisement.DigitalFileReceivedDate == DateTime.MinValue)))));

                    if (bFlag)
                        returnValue = true;
                    break;
                default:
                    // Just continue
                    break;
            }

            return returnValue;
        }

        /// <summary>
        /// Standalone media return the media's invoice-available date. Product, meeting and
        /// exhibition media return the linked product's available or start date, but only once
        /// LinkedProductId is above zero and the media's linked product info is loaded. Every other
        /// case, issue- and term-based media included, returns DateTime.MinValue. Callers pass the
        /// media type only after checking that AdvertisingMedia is not null.
        /// </summary>
        public virtual DateTime GetAdDate(string strMediaTypeCode)
        {
            DateTime date = System.DateTime.MinValue;

            if (String.Equals(strMediaTypeCode, "STANDALONE_ADV"))
                date = ParentDetailObject.AdvertisingMedia.AvailableToInvoiceDate;
            else
            {
                if (this.LinkedProductId > 0 && ParentDetailObject.AdvertisingMedia.LinkedProductInfo != null)
                {
                    switch (strMediaTypeCode)
                    {
                        case "PRODUCT_BASED":
                            date = ParentDetailObject.AdvertisingMedia.LinkedProductInfo.AvailableDate;
                            break;
                        case "MEETING_BASED":
                            date = ParentDetailObject.AdvertisingMedia.LinkedProductInfo.MeetingProduct.StartDate;
                            break;
                        case "EXHIBITION_BASED":
                            date = ParentDetailObject.AdvertisingMedia.LinkedProductInfo.ExhibitionProduct.StartDate;
                            break;
                    }
                }
            }
            
            return date;
        }

        /// <summary>
        /// Checks LinkedSubProductId against the linked product and raises
        /// ORD_INVALID_LINKED_SUB_PRODUCT_ISSUE when the check fails. With no linked product, or a
        /// sub product missing from the linked product's SubProducts, the value is rolled back to
        /// its original. When the linked product info cannot be loaded, the issue is raised but the
        /// value is kept.
        /// </summary>
        public virtual void ValidateLinkedSubProductId()
        {
            bool validSubProduct = false;
            // Can't set the LinkedSubProductId before LinkedProductId, display an issue
            if (this.LinkedProductId == 0)
            {
                ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_LINKED_SUB_PRODUCT_ISSUE", this, string.Empty, new String[] { "The Linked Product has to be defined on this order line before the Linked Sub Product can be set." }));
                // Rolling back restores the last stored value; Convert.ToInt32 turns a null
                // original into 0.
                this.LinkedSubProductId = Convert.ToInt32(this.get_GetOriginalPropertyValue("LinkedSubProductId"));

            }
            else
            {
                // If the product is a parent product, check to see that the sub product is a actually associated with the parent product
                if (this.LinkedProductId > 0 && this.LinkedProductInfo != null)
                {
                    // Look for the associated ProductId/LinkedSubProductId combination
                    if (this.LinkedProductInfo.SubProducts.Count > 0)
                    {
                        Product subProduct = null;
                        // Matched by ProductId; an empty SubProducts list skips this search,
                        // leaves validSubProduct false and so fails.
                        subProduct = this.LinkedProductInfo.SubProducts.Find(x => x.ProductId == this.LinkedSubProductId);
                        if (subProduct != null)
                            validSubProduct = true;
                    }
                    if (!validSubProduct)
                    {
                        ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_LINKED_SUB_PRODUCT_ISSUE", this, string.Empty, new String[] { "The Linked Product either does not have any Sub Products or is not a Parent Product of the selected Sub Product." }));
                        this.LinkedSubProductId = Convert.ToInt32(this.get_GetOriginalPropertyValue("LinkedSubProductId"));
                    }
                }
                else
                {
                    // Can't determine the sub-product as we don't have the LinkedProductInfo
                    ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_LINKED_SUB_PRODUCT_ISSUE", this, string.Empty, new String[] { "The specified Linked Product is invalid; therefore the Sub Product can't be set." }));
                }
            }

        }
    }
}
