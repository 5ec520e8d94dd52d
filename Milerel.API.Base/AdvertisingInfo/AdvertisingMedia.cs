/*
 * Extends the generated advertising-media business object so its media type, invoice rule and
 * linked product stay consistent. Choosing a linked product copies that product's code, parent,
 * subsystem and short name into locked fields and derives the media type from the subsystem. The
 * media type in turn sets the default invoice rule, whether a linked product is required, and
 * which schedule fields are editable. Setting the media code can itself pick a linked product from
 * ProductInfo, so these setters call one another in a chain. Validate checks the media type and
 * invoice rule against the linked subsystem and discontinues ADV products when the media is
 * deactivated. After a linked-product change, it also checks the product and whether ADV orders
 * have locked it.
 */
#region using

using System;
using System.Collections.Generic;
using System.Text;
using Milerel.API.Core.Validation;
using Milerel.API.Core;
using System.Data;
using Milerel.API.Generated.AdvertisingInfo;
using TIMSS.SqlObjects;
using TIMSS.Common;
using Milerel.API.Generated.ProductInfo;
using System.Runtime.Serialization;
using TIMSS.Enumerations;
using TIMSS.Interfaces;
using Milerel.DataAccess;

#endregion

namespace Milerel.API.Base.AdvertisingInfo
{
    [Serializable]
    public class AdvertisingMedia : Milerel.API.Generated.AdvertisingInfo.AdvertisingMedia
    {
        #region Variables

        /// <summary>
        /// Set by SetLinkedProductId and carried through TransientPropertyList. Validate reads it
        /// but never clears it, so the linked-product checks keep running on later validations of
        /// the same object.
        /// </summary>
        bool _LinkedProductIdChanged = false;

        #endregion

        #region Constructors

        public AdvertisingMedia(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
        public AdvertisingMedia() : base() { }

        public AdvertisingMedia(BusinessObjectCollection Container)
            : base(Container) { }

        public AdvertisingMedia(BusinessObjectCollection Container, DataRow Row)
            : base(Container, Row) { }

        public AdvertisingMedia(Schema Schema)
            : base(Schema) { }
        #endregion

        #region Properties
        /// <summary>
        /// Identifies if LinkedProductId has been updated for Media.
        /// </summary>
        public bool LinkedProductIdChanged
        {
            get { return _LinkedProductIdChanged; }
            set { _LinkedProductIdChanged = value; }
        }
        #endregion

        #region Overriden Methods

        protected override void AddTransientPropertiesForSerialization()
        {
            base.AddTransientPropertiesForSerialization();

            // The entry is updated in place when already present, so repeated serialization does
            // not add the key twice.
            if (TransientPropertyList.ContainsKey("LinkedProductIdChanged"))
                TransientPropertyList["LinkedProductIdChanged"] = LinkedProductIdChanged;

            else
                TransientPropertyList.Add("LinkedProductIdChanged", LinkedProductIdChanged);
        }

        protected override void DeserializeTransientProperties()
        {
            base.DeserializeTransientProperties();

            _LinkedProductIdChanged = Convert.ToBoolean(TransientPropertyList["LinkedProductIdChanged"]);

        }

        public override void Validate()
        {
            base.Validate();

            // Runs after base.Validate and before the field checks, so ADV products are
            // discontinued during validation itself.
            CheckAndDiscontinueADVProducts();

            ValidateMediaTypeCode();

            ValidateInvoiceRuleCode();

            if (_LinkedProductIdChanged)
            {
                // An id of 0 (stored as null) passes. Only a nonzero id that fails
                // IsLinkedProductValid is reported.
                ValidationIssues.Assert(LinkedProductId > 0 && !IsLinkedProductValid(),
                    new IssueBase("ADV_INVALID_LINKED_PRODUCT_ISSUE",
                                                        this,
                                                        string.Empty
                                                        )
                );

                // OnFillComplete locks LinkedProductId when ADV orders exist for the media code,
                // so a linked-product change on such a loaded record is reported here.
                ValidationIssues.Assert(get_ReadOnly("LinkedProductId"),
                                   new IssueBase("ADV_ORDERS_EXIST_FOR_LINKED_PRODUCT_ISSUE",
                                                       this,
                                                       string.Empty
                                                       )
                               );
            }

        }

        public override void OnFillComplete()
        {
            base.OnFillComplete();
            // LinkedProductId is required for ISSUE_BASED media, or when InvoiceRuleCode is
            // MTG_START_DATE, XBT_START_DATE or AVAILABLE_DATE. For example, MEETING_BASED with
            // ORDER_DATE is not required, but with MTG_START_DATE it is.
            set_Required("LinkedProductId", (string.Equals(this.MediaTypeCode, "ISSUE_BASED") || Utilities.StringInArr(InvoiceRuleCode, new string[] { "MTG_START_DATE", "XBT_START_DATE", "AVAILABLE_DATE" })));
            SetLinkedProductReadOnlyFields(true);
            SetReadOnlyFields(Utilities.StringInArr(MediaTypeCode, new string[] { "ISSUE_BASED", "TERM_BASED" }));
            // Runs a database query for every filled record. Once ADV orders exist for the media
            // code, the linked product can no longer be edited.
            set_ReadOnly("LinkedProductId", DoesADVOrderExistsForMedia());
        }

        public override void SetDefaults()
        {
            base.SetDefaults();
            SetLinkedProductReadOnlyFields(true);
            // SetMediaTypeCode below sets InvoiceRuleCode to ORDER_DATE and then recomputes this
            // lock through SetReadOnlyFields.
            set_ReadOnly("AvailableToInvoiceDate", !string.Equals(this.InvoiceRuleCode, "CUSTOM"));
            SetMediaTypeCode("STANDALONE_ADV");
            // Repeats the value SetMediaTypeCode("STANDALONE_ADV") has already assigned.
            InvoiceRuleCode = "ORDER_DATE";
        }

        /// <summary>
        /// Sets the Linked Product Id and sets the fields which are readonly when the linked product exists
        /// </summary>
        /// <param name="value">Linked product fields</param>
        public override void SetLinkedProductId(long value)
        {
            // Zero is stored as null. The changed flag is raised even when the id is the same, but
            // product fields are re-derived only when it differs. For example, 5 to 5 only sets
            // the flag, while 5 to 8 reloads the fields from the new product.
            long OldLinkedProductId = LinkedProductId;
            LinkedProductId = value;
            if (LinkedProductId == 0)
                SetNull("LinkedProductId");
            _LinkedProductIdChanged = true;
            if (OldLinkedProductId != LinkedProductId)
                DefaultOtherProductInfo();
        }

        public override void SetMediaCode(string value)
        {
            MediaCode = value;
            // A new media code can select a linked product, which can then change the media type
            // and invoice rule.
            SetLinkedProduct();
        }

        public override void SetMediaTypeCode(string value)
        {
            MediaTypeCode = value;

            // Codes not listed here keep their current InvoiceRuleCode and InternetMediaFlag. Only
            // the required and read-only rules below are recomputed for them.
            switch (MediaTypeCode)
            {
                case "TERM_BASED":
                    InvoiceRuleCode = "TERM_START_DATE";
                    // TERM_BASED is the only type that turns InternetMediaFlag on, so the field is
                    // unlocked first. SetReadOnlyFields below leaves it editable for this type.
                    set_ReadOnly("InternetMediaFlag", false);
                    InternetMediaFlag = true;
                    break;

                case "STANDALONE_ADV":
                    InvoiceRuleCode = "ORDER_DATE";
                    InternetMediaFlag = false;
                    break;

                case "ISSUE_BASED":
                    InvoiceRuleCode = "FULFILL_DATE";
                    InternetMediaFlag = false;
                    break;

                case "MEETING_BASED":
                case "EXHIBITION_BASED":
                    InvoiceRuleCode = "ORDER_DATE";
                    InternetMediaFlag = false;
                    break;

                case "PRODUCT_BASED":
                    InvoiceRuleCode = "AVAILABLE_DATE";
                    InternetMediaFlag = false;
                    break;
            }

            // Same requirement rule as in OnFillComplete, applied to the new defaults. ISSUE_BASED
            // maps to FULFILL_DATE but stays required through its own media-type test.
            // PRODUCT_BASED becomes required through AVAILABLE_DATE.
            set_Required("LinkedProductId", (string.Equals(this.MediaTypeCode, "ISSUE_BASED") || Utilities.StringInArr(InvoiceRuleCode, new string[] { "MTG_START_DATE", "XBT_START_DATE", "AVAILABLE_DATE" })));
            SetReadOnlyFields(Utilities.StringInArr(MediaTypeCode, new string[] { "ISSUE_BASED", "TERM_BASED" }));
        }
        #endregion

        #region Virtual Methods		

        /// <summary>
        /// Determines the Linked Product Validation 
        /// </summary>
        /// <returns>boolean</returns>
        public virtual bool IsLinkedProductValid()
        {
            // To be valid, the product must be loaded, belong to this media's organization and
            // unit, have status "A", have ValidFlag set, and have a subsystem other than ADV. An
            // ADV product can never be linked.
            return (LinkedProductInfo != null && string.Equals(OrganizationId, LinkedProductInfo.OrganizationId) && string.Equals(OrganizationUnitId, LinkedProductInfo.OrganizationUnitId) && string.Equals(LinkedProductInfo.ProductStatusCode, "A") && LinkedProductInfo.ValidFlag && !string.Equals(LinkedProductInfo.Subsystem, "ADV"));
        }

        /// <summary>
        /// Defaults the other product info by it's link selection
        /// </summary>
        public virtual void DefaultOtherProductInfo()
        {
            // The linked-product fields are unlocked for the copy and relocked at the end.
            // MediaTypeCode is unlocked so SetMediaCodeInfo can assign it, and the final
            // SetLinkedProductReadOnlyFields relocks it when a subsystem is present.
            SetLinkedProductReadOnlyFields(false);

            if (LinkedProductInfo != null)
            {
                LinkedProductCode = LinkedProductInfo.ProductCode;
                LinkedParentProduct = LinkedProductInfo.ParentProduct;
                LinkedProductSubsystem = LinkedProductInfo.Subsystem;
                LinkedProductShortName = LinkedProductInfo.ShortName;
            }
            else
            {
                // When the id no longer resolves to a product, the copied fields are emptied, so
                // SetMediaCodeInfo falls back to STANDALONE_ADV.
                LinkedProductCode = string.Empty;
                LinkedParentProduct = string.Empty;
                LinkedProductSubsystem = string.Empty;
                LinkedProductShortName = string.Empty;
            }
            set_ReadOnly("MediaTypeCode", false);
            SetMediaCodeInfo();
            SetLinkedProductReadOnlyFields(true);
        }

        /// <summary>
        /// Sets the Media Code Information
        /// </summary>
        public virtual void SetMediaCodeInfo()
        {
            if (LinkedProductSubsystem != null && LinkedProductSubsystem.Length > 0)
            {
                // Maps each subsystem to a media type. Subsystems not listed, such as ADV, leave
                // the media type as it was.
                switch (LinkedProductSubsystem.ToUpper())
                {
                    case "SUB":
                        SetMediaTypeCode("ISSUE_BASED");
                        break;

                    case "MTG":
                        SetMediaTypeCode("MEETING_BASED");
                        break;

                    case "XBT":
                        SetMediaTypeCode("EXHIBITION_BASED");
                        break;

                    case "CRT":
                    case "ECD":
                    case "FAC":
                    case "FND":
                    case "INV":
                    case "MBR":
                    case "MISC":
                    case "TRN":
                        SetMediaTypeCode("PRODUCT_BASED");
                        break;

                }
            }
            else
            {
                SetMediaTypeCode("STANDALONE_ADV");
            }

            // Media code and description come from the product only when no media code exists yet.
            // SetMediaCode then searches for a linked product again; if it finds the same id,
            // SetLinkedProductId skips re-defaulting, which ends the chain.
            if (string.IsNullOrEmpty(MediaCode) && LinkedProductInfo != null)
            {
                SetMediaCode(LinkedProductInfo.ParentProduct);
                Description = LinkedProductInfo.ShortName;

            }

        }

        /// <summary>
        /// Sets the linked product readOnly fields
        /// </summary>
        /// <param name="boolReadOnly"></param>
        public virtual void SetLinkedProductReadOnlyFields(bool boolReadOnly)
        {
            set_ReadOnly("LinkedProductCode", boolReadOnly);
            set_ReadOnly("LinkedParentProduct", boolReadOnly);
            set_ReadOnly("LinkedProductSubsystem", boolReadOnly);
            set_ReadOnly("LinkedProductShortName", boolReadOnly);
            // The media type is locked whenever a linked subsystem is present, because
            // SetMediaCodeInfo derives it. LinkedProductSubsystem must not be null here, since its
            // Length is read directly.
            set_ReadOnly("MediaTypeCode", LinkedProductSubsystem.Length > 0);
        }

        /// <summary>
        /// Sets the Media Code if linked product is changed.
        /// </summary>
        public virtual void SetLinkedProduct()
        {
            List<Product> products = null;
            Product product = null;

            if( ProductInfo != null)
            { 
            // Candidates are products whose ParentProduct and ProductCode both equal the media
            // code. Each match with subsystem SUB, MTG, XBT or INV is linked in turn, so with
            // several matches the last one in list order remains.
            products = ProductInfo.FindAll(x => x.ParentProduct == this.MediaCode && x.ProductCode == this.MediaCode);
            if (products != null && products.Count > 0)
            {
                    foreach (Product p in products)
                    {
                        product = (Product)p;
                        if (Utilities.StringInArr(product.Subsystem.ToUpper(), new string[] { "SUB", "MTG", "XBT", "INV" }))
                        {
                            SetLinkedProductId(product.ProductId);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Discontinues all Adv products if ActiveFlag State changes to "N"
        /// </summary>
        public virtual void CheckAndDiscontinueADVProducts()
        {
            // Applies only to an edited record whose ActiveFlag was "Y" in the stored row and is
            // now false. New records and records that were already inactive are left alone.
            if (ObjectState == BusinessObjectState.Modified
                && ActiveFlag == false                                  //New state of the record
                && (string)get_GetOriginalPropertyValue("Active_Flag") == "Y"   //ActiveFlag in the database
                && ProductInfo.Count > 0)
            {
                foreach (Product product in ProductInfo)
                {
                    if (string.Equals(product.Subsystem.ToUpper(), "ADV"))
                    {
                        // Only products whose subsystem is ADV, compared case-insensitively, are
                        // set to "D".
                        product.ProductStatusCode = "D";
                    }
                }
            }
        }

        /// <summary>
        ///  Validate AdvertisingMedia.MediaTypeCode based on AdvertisingMedia.Linked Product
        /// </summary>
        public virtual void ValidateMediaTypeCode()
        {
            bool isInvalidProperty = false;
            // Without a linked subsystem, only STANDALONE_ADV and TERM_BASED are valid, reported
            // as "Media Type", and the method stops here.
            if (string.IsNullOrEmpty(LinkedProductSubsystem))
            {
                isInvalidProperty = !Utilities.StringInArr(MediaTypeCode, new string[] { "STANDALONE_ADV", "TERM_BASED" });
                ValidationIssues.Assert(isInvalidProperty,
                    new IssueBase("INVALID_PROPERTY_ISSUE",
                                                        this,
                                                        string.Empty,
                                                        new string[] { "Media Type" }
                                                        )
                );
                return;
            }
            // If the linked product info cannot be loaded, or the media type is not one of the
            // cases below, isInvalidProperty stays false and no "Linked Product" issue is raised.
            if (LinkedProductInfo != null)
            {
                switch (MediaTypeCode)
                {
                    case "ISSUE_BASED":
                        // The linked product must have the type's subsystem, be neither a package
                        // nor an umbrella product, and have either no expiration
                        // (DateTime.MinValue) or one after today's date. Because the comparison is
                        // strict, an expiration equal to today's date at midnight fails.
                        isInvalidProperty = (LinkedProductInfo.Subsystem == "SUB" && !LinkedProductInfo.IsPackageProduct && !LinkedProductInfo.IsUmbrellaProduct && (LinkedProductInfo.ExpirationDate == DateTime.MinValue || LinkedProductInfo.ExpirationDate > Global.App.ServerDateTime.Date)) == false;
                        break;

                    case "MEETING_BASED":
                        isInvalidProperty = (LinkedProductInfo.Subsystem == "MTG" && !LinkedProductInfo.IsPackageProduct && !LinkedProductInfo.IsUmbrellaProduct && (LinkedProductInfo.ExpirationDate == DateTime.MinValue || LinkedProductInfo.ExpirationDate > Global.App.ServerDateTime.Date)) == false;
                        break;

                    case "EXHIBITION_BASED":
                        isInvalidProperty = (LinkedProductInfo.Subsystem == "XBT" && !LinkedProductInfo.IsPackageProduct && !LinkedProductInfo.IsUmbrellaProduct && (LinkedProductInfo.ExpirationDate == DateTime.MinValue || LinkedProductInfo.ExpirationDate > Global.App.ServerDateTime.Date)) == false;
                        break;

                    case "PRODUCT_BASED":
                        // PRODUCT_BASED accepts any subsystem except MTG, SUB and XBT, allows
                        // package and umbrella products, and applies the same expiration test.
                        isInvalidProperty = (!Utilities.StringInArr(LinkedProductSubsystem.ToUpper(), new string[] { "MTG", "SUB", "XBT" }) && (LinkedProductInfo.ExpirationDate == DateTime.MinValue || LinkedProductInfo.ExpirationDate > Global.App.ServerDateTime.Date)) == false;
                        break;

                    case "STANDALONE_ADV":
                    case "TERM_BASED":
                        // These two types never take a linked product, so any linked subsystem
                        // makes them invalid.
                        isInvalidProperty = true;
                        break;

                }
            }
            ValidationIssues.Assert(isInvalidProperty,
                new IssueBase("INVALID_PROPERTY_ISSUE",
                                                    this,
                                                    string.Empty,
                                                    new string[] { "Linked Product" }
                                                    )
            );
        }

        /// <summary>
        /// Validate AdvertisingMedia.InvoiceRuleCode with LinkedProduct if it exists.
        /// </summary>
        public virtual void ValidateInvoiceRuleCode()
        {
            bool isInvalidProperty = false;
            if (!string.IsNullOrEmpty(LinkedProductSubsystem))
            {
                // Each subsystem accepts its own date rule plus ORDER_DATE and CUSTOM. Subsystems
                // not listed raise no issue.
                switch ((LinkedProductSubsystem.ToUpper()))
                {
                    case "SUB":
                        isInvalidProperty = !Utilities.StringInArr(InvoiceRuleCode, new string[] { "FULFILL_DATE", "ORDER_DATE", "CUSTOM" });
                        break;
                    case "MTG":
                        isInvalidProperty = !Utilities.StringInArr(InvoiceRuleCode, new string[] { "MTG_START_DATE", "ORDER_DATE", "CUSTOM" });
                        break;
                    case "XBT":
                        isInvalidProperty = !Utilities.StringInArr(InvoiceRuleCode, new string[] { "XBT_START_DATE", "ORDER_DATE", "CUSTOM" });
                        break;
                    case "CRT":
                    case "ECD":
                    case "FAC":
                    case "FND":
                    case "INV":
                    case "MBR":
                    case "MISC":
                    case "TRN":
                        isInvalidProperty = !Utilities.StringInArr(InvoiceRuleCode, new string[] { "AVAILABLE_DATE", "ORDER_DATE", "CUSTOM" });
                        break;
                }
            }
            else
            {
                // With no linked subsystem, only TERM_START_DATE, ORDER_DATE or CUSTOM pass, so
                // STANDALONE_ADV's default ORDER_DATE passes.
                isInvalidProperty = !Utilities.StringInArr(InvoiceRuleCode, new string[] { "TERM_START_DATE", "ORDER_DATE", "CUSTOM" });
            }
            ValidationIssues.Assert(isInvalidProperty,
                new IssueBase("INVALID_PROPERTY_ISSUE",
                                                    this,
                                                    string.Empty,
                                                    new string[] { "Invoice Rule" }
                                                    )
            );
        }

        /// <summary>
        /// Sets the readonly fields
        /// </summary>
        /// <param name="boolEnable">bool value to set the fields readOnly field</param>
        public virtual void SetReadOnlyFields(bool boolEnable)
        {
            // The first three and last two locks depend on the current state, not on boolEnable.
            // boolEnable, true for ISSUE_BASED and TERM_BASED, locks only the due-date and page
            // fields.
            set_ReadOnly("AvailableToInvoiceDate", !string.Equals(InvoiceRuleCode, "CUSTOM"));
            set_ReadOnly("AutoAddToNewContractFlag", !RequiresContractFlag);
            set_ReadOnly("AdSpaceCloseDate", string.Equals(MediaTypeCode, "ISSUE_BASED"));
            set_ReadOnly("DigitalFileDueDate", boolEnable);
            set_ReadOnly("ArtDueDate", boolEnable);
            set_ReadOnly("CopyDueDate", boolEnable);
            set_ReadOnly("CameraReadyDueDate", boolEnable);
            set_ReadOnly("Pages", boolEnable);
            set_ReadOnly("StartPage", boolEnable);
            set_ReadOnly("AdvertisingPages", boolEnable);
            set_ReadOnly("AdvertisingDisplayAdPages", boolEnable);
            set_ReadOnly("AdvertisingClassifiedAdPages", boolEnable);
            set_ReadOnly("DaysBeforeStartWebAdMaterialDue", !string.Equals(MediaTypeCode, "TERM_BASED"));
            set_ReadOnly("InternetMediaFlag", !string.Equals(MediaTypeCode, "TERM_BASED"));
        }

        public virtual bool DoesADVOrderExistsForMedia()
        {
            bool result = false;
            DataSet dsResult = null;
            StringBuilder sbWhereClause = new StringBuilder();
            SimpleRequest objSimpleRequest = null;

            sbWhereClause.Append(" SELECT TOP 1 ORDER_DATE FROM ORDER_DETAIL WHERE PARENT_PRODUCT = '");
            // Single quotes in the media code are doubled so the code stays one SQL string
            // literal. A null code is matched as an empty PARENT_PRODUCT.
            sbWhereClause.Append((MediaCode ?? string.Empty).Replace("'", "''"));
            sbWhereClause.Append("' AND SUBSYSTEM = 'ADV' ");
            objSimpleRequest = new SimpleRequest("OrderCount", sbWhereClause.ToString());
            dsResult = Global.App.GetData(BusinessContext, objSimpleRequest as IRequest).Unpack();
            // Any returned row means at least one ADV order line exists for this media code. A
            // null or empty result gives false.
            if (dsResult != null && dsResult.Tables.Count > 0 && dsResult.Tables[0].Rows.Count > 0)
            {
                result = true;
            }
            return result;
        }

        #endregion
    }
}
