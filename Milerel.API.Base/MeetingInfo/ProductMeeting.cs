/*
 * Adds meeting-specific rules to a generated product business object: defaults inherited from a
 * parent meeting, validation of capacity and product type, user-confirmed changes to attendance
 * and primary facility, and upkeep of facility locations and room bookings. Setters such as
 * SetParentProduct, SetFacilityMasterCustomer and SetFacilityLocation write into the
 * ParentProductLocations rows and into sub-products with type code S. Validation runs in three
 * steps: BeforeValidate rebuilds rate codes, room bookings and schedule dates; Validate raises
 * issues and computes MultiDayFlag and ValidFlag; AfterValidate may replace ValidFlag with an
 * issue count check. Most schedule helpers work on RoomScheduleDetails when EnforceMasterBlockFlag
 * is set and on RoomScheduleMasters otherwise.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlTypes;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated;
using Milerel.API.Generated.MeetingInfo;
using Milerel.Logging;
using TIMSS.Common;
using TIMSS.Enumerations;
using Milerel.API.Base.ProductInfo;
using TIMSS.Client.Implementation;

namespace Milerel.API.Base.MeetingInfo {
	/// <summary>
	/// Meeting product layered on the generated class: it overrides the validation hooks and
	/// several property setters, and keeps the in-memory location and room schedule collections in
	/// step with the meeting's facility and dates.
	/// </summary>
	[System.Serializable]
	public class ProductMeeting : Milerel.API.Generated.MeetingInfo.ProductMeeting  {

        /// <summary>
        /// Set to true only when a parent product's attendance change is confirmed with "yes";
        /// nothing in this class clears it.
        /// </summary>
        private bool _AttendanceDefaultFlagChanged = false;
        /// <summary>
        /// Value passed to the most recent SetAttendanceDefaultFlag call, applied only after the
        /// confirmation logic allows it.
        /// </summary>
        private bool _AttendanceDefaultFlagNewValue;
        /// <summary>
        /// Last value given to SetFacilityLocation. It starts empty, so a first call with an empty
        /// string changes nothing; a repeat of the same value is also ignored.
        /// </summary>
        private string _FacilityLocation = string.Empty;
        /// <summary>
        /// Gates the booking work in ManageMeetingProductLocations, which clears it once that work
        /// has run. It is false by default.
        /// </summary>
        private bool _IsRoomOrConfigChanged;

        /// <summary>
        /// All five constructors only forward to the matching base constructor; the field
        /// initializers above are the only extra state.
        /// </summary>
        public ProductMeeting(SerializationInfo info, StreamingContext context) : base(info, context) {
        }

        public ProductMeeting() : base() {
        }

        public ProductMeeting(Milerel.API.Core.BusinessObjectCollection Container) : base(Container) {
        }

        public ProductMeeting(Milerel.API.Core.BusinessObjectCollection Container, System.Data.DataRow Row) : base(Container, Row) {
        }

        public ProductMeeting(Milerel.API.Core.Schema Schema) : base(Schema) {
        }

        /// <summary>
        /// The base rules run first, then rate codes, location bookings and room schedule dates are
        /// brought up to date, so Validate sees the adjusted collections.
        /// </summary>
        public override void BeforeValidate() {
            base.BeforeValidate();
            Milerel.API.Base.ProductInfo.ProductCommon.HelperObject.CreateDefaultRateCode(MeetingProduct.Product, RateCodes, SubsystemRateDefaults);
            ManageMeetingProductLocations();
            UpdateRoomScheduleDates();
        }

        /// <summary>
        /// Assert raises its issue when the condition is true, as the inverted type checks in
        /// ValidateMTGProduct show. With Capacity 50 and Registrations 60, the first check raises
        /// the capacity issue.
        /// </summary>
        public override void Validate() {
            base.Validate();
            ValidationIssues.Assert(Capacity < Registrations, new Milerel.API.Core.Validation.IssueBase("MTG_CAPACITY_LESS_THAN_REGISTRATION_ISSUE", this, string.Empty));
            ValidationIssues.Assert(WaitListCapacity < WaitListRegistrations, new Milerel.API.Core.Validation.IssueBase("MTG_WAITLIST_CAPACITY_LESS_THAN_WAITLIST_REGISTRATION_ISSUE", this, string.Empty));

            // TotalDays is fractional, so a span of at least one full day sets the flag, and a
            // shorter span sets it only when the end falls on a later date (09:00 to 17:00 on one
            // day gives 0.33 and leaves it false).
            MultiDayFlag = (EndDate - StartDate).TotalDays >= 1 || (EndDate.Date > StartDate.Date && (EndDate - StartDate).TotalHours < 24);
            // This value can be replaced in AfterValidate when the AUTO_VALIDATE_PRODUCT_SETUP
            // parameter is on.
            ValidFlag = ProductCommon.HelperObject.IsProductSetUpValid(this, MeetingProduct.Product);
            ValidateMTGProduct();
        }

        /// <summary>
        /// Checks the product type against one of two allowed lists. A product whose code equals
        /// its ParentProduct is treated as top level; any other product is treated as a child of a
        /// parent product.
        /// </summary>
        protected virtual void ValidateMTGProduct() {
            bool _ValidProductFlag = false;
            string _ValidProductMessage = "";

            if (TIMSS.Common.Utilities.StringsEqual(this.ProductCode, this.ParentProduct)) {
                // The flag is true when the type is outside COURSE, EXAMPROCT and M, and a true
                // flag raises the issue at the end. A top-level product typed S is therefore
                // reported.
                _ValidProductFlag = !TIMSS.Common.Utilities.StringInArr(ProductTypeCode, new string[] { "COURSE", "EXAMPROCT", "M" });
                _ValidProductMessage = "Product Type must be Meeting, Exam Proctored, Course or Sponsorship/Other Fees since the Product Code is same as Parent Product.";
            }
            else {
                // Child products must be BADGE, EXAMPROD, F or S. A child typed M makes the flag
                // true and raises the issue.
                _ValidProductFlag = !TIMSS.Common.Utilities.StringInArr(ProductTypeCode, new string[] { "BADGE", "EXAMPROD", "F", "S" });
                _ValidProductMessage = "Product Type must be Break-out Session, Special Fee, Badges or Exam Product since the Product Code is not same as Parent Product.";
                // A child whose ParentProductInfo does not resolve gets an extra issue tied to the
                // ParentProduct property.
                this.ValidationIssues.Assert(ParentProductInfo == null, new Milerel.API.Core.Validation.IssueBase("MEETING_PRODUCT_TYPE_INVALID_ISSUE", this, "ParentProduct", new string[] {"Invalid Parent product."}));
            }
            this.ValidationIssues.Assert(_ValidProductFlag, new Milerel.API.Core.Validation.IssueBase("MEETING_PRODUCT_TYPE_INVALID_ISSUE", this, null, new string[] { _ValidProductMessage }));
        }

        /// <summary>
        /// When the ORD / AUTO_VALIDATE_PRODUCT_SETUP parameter is true, ValidFlag depends only on
        /// whether any validation issue was recorded, and the IsProductSetUpValid result from
        /// Validate is discarded.
        /// </summary>
        public override void AfterValidate() {
            base.AfterValidate();
            if (Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetParameterValue<bool>("ORD", "AUTO_VALIDATE_PRODUCT_SETUP")) {
                this.ValidFlag = this.ValidationIssues.Count == 0;
            }
        }

        /// <summary>
        /// This can go negative. Capacity 100 with 105 registrations gives -5, which is the case
        /// Validate reports.
        /// </summary>
        public override int CapacityAvailable {
            get {
                return this.Capacity - this.Registrations;
            }
        }

        /// <summary>
        /// Computed the same way from the wait-list figures, so it can also go negative.
        /// </summary>
        public override int WaitListAvailable {
            get {
                return this.WaitListCapacity - this.WaitListRegistrations;
            }
        }

        public override void SetDefaults() {
            base.SetDefaults();
            // SetProductDefaults sets the type code to I; the next line replaces it with M, so a
            // new product defaults to the meeting type.
            this.SetProductDefaults();
            this.ProductTypeCode = "M";

            if (ObjectState == BusinessObjectState.Added) {
                // A newly added product points its ParentProductID at its own ProductId, which
                // makes it its own parent.
                this.ParentProductID = this.ProductId;
            }

            // isFilled is true for the top-level types M, COURSE and EXAMPROCT. Other types
            // inherit the parent meeting's enforcement flags below.
            bool isFilled;
            isFilled = TIMSS.Common.Utilities.StringsEqual(ProductTypeCode, "M") 
                || TIMSS.Common.Utilities.StringsEqual(ProductTypeCode, "COURSE")
                || TIMSS.Common.Utilities.StringsEqual(ProductTypeCode, "EXAMPROCT");


            if (!isFilled && ParentProductInfo != null && ParentProductInfo.MeetingProduct != null) {
                // EnforceMasterBlockFlag may be read-only. It is unlocked only for this copy, and
                // its previous read-only state is then restored.
                bool origVal =  base.get_ReadOnly("EnforceMasterBlockFlag");
                base.set_ReadOnly("EnforceMasterBlockFlag", false);
                this.EnforceMasterBlockFlag = ParentProductInfo.MeetingProduct.EnforceMasterBlockFlag;
                base.set_ReadOnly("EnforceMasterBlockFlag", origVal);

                this.EnforceInventoryFlag = ParentProductInfo.MeetingProduct.EnforceInventoryFlag;
            }

            // Child products of a parent meeting take their dates from that meeting. If the parent
            // starts at 09:30, a session (S) gets 09:30–10:30. Any other child gets midnight of
            // that day as both start and end.
            if (!ProductCommon.HelperObject.IsParentProduct(this) && ParentProductInfo != null && ParentProductInfo.MeetingProduct != null) {
                if (string.Equals(ProductTypeCode, "S")) {
                    StartDate = ParentProductInfo.MeetingProduct.StartDate;
                    EndDate = this.StartDate.AddHours(1);
                }
                else {
                    StartDate = ParentProductInfo.MeetingProduct.StartDate.Date;
                    EndDate = this.StartDate;
                }
                // Attendance default, refund and registration cutoffs are copied from the parent,
                // and ParentProductID is taken from the parent's ProductId.
                AttendanceDefaultFlag = ParentProductInfo.MeetingProduct.AttendanceDefaultFlag;
                this.LastRefundDate = ParentProductInfo.MeetingProduct.LastRefundDate;
                this.LastRegistrationDate = ParentProductInfo.MeetingProduct.LastRegistrationDate;
                ParentProductID = ParentProductInfo.ProductId;
            }
        }

        /// <summary>
        /// Organization and unit come from BusinessContext. Status and availability dates use the
        /// server date truncated to midnight.
        /// </summary>
        public virtual void SetProductDefaults() {
            this.OrganizationId = BusinessContext.OrgId;
            this.OrganizationUnitId = BusinessContext.OrgUnitId;
            this.Subsystem = "MTG";
            this.MasterProductFlag = true;
            this.ProductStatusCode = "A";
            ProductStatusDate = Global.App.ServerDateTime.Date;
            AvailableToOrdersFlag = true;
            AvailableDate = Global.App.ServerDateTime.Date;
            this.ProductTypeCode = "I";
            CreateTransactionFlag = true;
            PricingMethodCode = "PROD";
        }

        /// <summary>
        /// Repeats the parent-inheritance logic of SetDefaults. ParentProductInfo is read after the
        /// new code has been stored, so the values come from the newly assigned parent.
        /// </summary>
        public override void SetParentProduct(string value) {
            base.ParentProduct = value;

            bool isFilled;
            isFilled = TIMSS.Common.Utilities.StringsEqual(ProductTypeCode, "M")
                || TIMSS.Common.Utilities.StringsEqual(ProductTypeCode, "COURSE")
                || TIMSS.Common.Utilities.StringsEqual(ProductTypeCode, "EXAMPROCT");


            if (!isFilled && ParentProductInfo != null && ParentProductInfo.MeetingProduct != null) {
                bool origVal = base.get_ReadOnly("EnforceMasterBlockFlag");
                base.set_ReadOnly("EnforceMasterBlockFlag", false);
                this.EnforceMasterBlockFlag = ParentProductInfo.MeetingProduct.EnforceMasterBlockFlag;
                base.set_ReadOnly("EnforceMasterBlockFlag", origVal);

                this.EnforceInventoryFlag = ParentProductInfo.MeetingProduct.EnforceInventoryFlag;
            }

            if (!ProductCommon.HelperObject.IsParentProduct(this) 
                && ParentProductInfo != null 
                && ParentProductInfo.MeetingProduct != null) {

                if (string.Equals(ProductTypeCode, "S")) {
                    StartDate = ParentProductInfo.MeetingProduct.StartDate;
                    EndDate = this.StartDate.AddHours(1);
                }
                else {
                    StartDate = ParentProductInfo.MeetingProduct.StartDate.Date;
                    EndDate = this.StartDate;
                }
                AttendanceDefaultFlag = ParentProductInfo.MeetingProduct.AttendanceDefaultFlag;
                this.LastRefundDate = ParentProductInfo.MeetingProduct.LastRefundDate;
                this.LastRegistrationDate = ParentProductInfo.MeetingProduct.LastRegistrationDate;
                ParentProductID = ParentProductInfo.ProductId;
            }
        }

        /// <summary>
        /// After storing the code, it makes sure the parent link is filled: top-level types become
        /// their own parent, and a resolvable parent supplies ParentProductID.
        /// </summary>
        public override void SetProductCode(string value) {
            base.ProductCode = value;

            if (this.ParentProduct == string.Empty) {
                // For M, COURSE and EXAMPROCT with no parent set, the product's own code becomes
                // ParentProduct.
                if (TIMSS.Common.Utilities.StringInArr(this.ProductTypeCode , new string[] { "M" , "COURSE" , "EXAMPROCT"})) {
                    this.ParentProduct = value;
                }
                else if (string.Equals(ParentProduct, value)){
                    this.ParentProduct = string.Empty;
                }

                // ParentProductID is only filled while it is 0, so an ID that is already set is
                // kept.
                if ((ParentProductInfo != null && ParentProductInfo.MeetingProduct != null) && ParentProductID == 0) {
                    ParentProductID = ParentProductInfo.ProductId;
                }
            }
            else {
                if ((ParentProductInfo != null && ParentProductInfo.MeetingProduct != null) && ParentProductID == 0) {
                    ParentProductID = ParentProductInfo.ProductId;
                }
            }
        }

        /// <summary>
        /// For a parent product, changing the attendance default needs the user to confirm through
        /// a response-required issue. Non-parents, and calls with an unchanged value, assign the
        /// value directly.
        /// </summary>
        public override void SetAttendanceDefaultFlag(bool value) {
            bool _OldValue = AttendanceDefaultFlag;

            _AttendanceDefaultFlagNewValue = value;

            if (_OldValue != _AttendanceDefaultFlagNewValue && Milerel.API.Base.ProductInfo.ProductCommon.HelperObject.IsParentProduct(this)) {
                string issueKeyAttendanceDefaultFlag = Milerel.API.Core.Validation.IssueBase.GetIssueKey("MTG_ATTENDANCE_DEFAULT_FLAG_CHANGE_ISSUE", this, string.Empty);
                string responseAttendanceDefaultFlag = "";

                // When this returns true, the filled-in response decides the outcome. The
                // comparison is lower-cased, so "YES" also counts as yes.
                if (ValidationIssues.HandleResponseRequiredIssue(issueKeyAttendanceDefaultFlag, ref responseAttendanceDefaultFlag, new string[] { "" }, new string[] { "yes", "no" })) {
                    if (responseAttendanceDefaultFlag.ToLower() == "yes") {
                        _AttendanceDefaultFlagChanged = true;
                        AttendanceDefaultFlag = _AttendanceDefaultFlagNewValue;
                    }
                    else {
                        // "no", or any other answer, puts back the value held before the call.
                        AttendanceDefaultFlag = _OldValue;
                    }
                }
                else {
                    // With no response available, the issue is always raised so the user can be
                    // asked. AttendanceDefaultFlag is not assigned on this path.
                    this.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("MTG_ATTENDANCE_DEFAULT_FLAG_CHANGE_ISSUE", this, string.Empty));
                }
            }
            else {
                AttendanceDefaultFlag = _AttendanceDefaultFlagNewValue;
            }
        }

        /// <summary>
        /// The new text goes to the primary location row when a facility customer is set, and to
        /// the product's own Location when none is set.
        /// </summary>
        public override void SetFacilityLocation(string value) {
            Milerel.API.Generated.MeetingInfo.MeetingProductLocation _ExistingMeetingProductLocation = null;
            string _OldValue = _FacilityLocation;
            
            // The comparison is against the cached _FacilityLocation, not the current Location
            // property.
            if (value != _OldValue){
                _FacilityLocation = value;
                if (this.FacilityMasterCustomer.Length > 0) {
                    // A primary location that still exists, and is not deleted, gets the new text.
                    if (this.MeetingProduct.PrimaryLocation != null && this.MeetingProduct.PrimaryLocation.ObjectState != BusinessObjectState.Deleted) {
                        this.MeetingProduct.PrimaryLocation.Location = value;
                    }
                    else if (Milerel.API.Base.ProductInfo.ProductCommon.HelperObject.IsParentProduct(this) || ParentProductInfo != null)  {
                        // With no usable primary location, the pending or facility-matching
                        // location row is updated instead. If none is found, nothing is written.
                        _ExistingMeetingProductLocation = GetExistingParentProductLocations();
                        if (_ExistingMeetingProductLocation != null) {
                            _ExistingMeetingProductLocation.Location = _FacilityLocation;
                        }
                    }
                }
                else {
                    this.Location = value;
                }
            }
        }

        /// <summary>
        /// Picks the location row that facility edits should apply to. A row already added or
        /// modified in this session wins, whatever its customer. Otherwise it returns the row for
        /// the current facility master and sub customer, or null.
        /// </summary>
        public virtual Milerel.API.Generated.MeetingInfo.MeetingProductLocation GetExistingParentProductLocations() {
            Milerel.API.Generated.MeetingInfo.MeetingProductLocation _ExistingMeetingProductLocation = null;
            foreach (Milerel.API.Generated.MeetingInfo.MeetingProductLocation oItem in ParentProductLocations) {
                if (oItem.ObjectState == BusinessObjectState.Modified || oItem.ObjectState == BusinessObjectState.Added) {
                    return oItem;
                }
            }
            _ExistingMeetingProductLocation = ParentProductLocations.Find(x => x.MasterCustomerId == this.FacilityMasterCustomer 
                                                                        && x.SubCustomerId == this.FacilitySubCustomer);
            return _ExistingMeetingProductLocation;
        }

        /// <summary>
        /// For meetings (type M), a real change of facility needs confirmation first. When the user
        /// declines, the method returns and nothing changes.
        /// </summary>
        public override void SetFacilityMasterCustomer(string value) {
            if (string.Equals(ProductTypeCode, "M") && this.FacilityMasterCustomer != value) {
                if (!IsResponseOnPrimaryFacilityChangeIssueYes()) {
                    return;
                }
            }

            this.FacilityMasterCustomer = value;

            if (value.Length > 0) {
                // Choosing a new facility master customer always resets the sub customer to 0.
                this.FacilitySubCustomer = 0;
                if (string.Equals(ProductTypeCode, "M")) {
                    // A new location row is added when there are none, or when FacilityExists
                    // finds no row to reuse. Otherwise the existing row is repointed to the new
                    // facility.
                    if (this.MeetingProduct.ParentProductLocations.Expand().Count == 0 || !FacilityExists()) {
                        AddPrimaryLocation();
                    }
                    else {
                        UpdatePrimaryLocation();
                    }
                }
            }

            if (string.Equals(ProductTypeCode, "M")) {
                // Flags are recomputed even when the facility was cleared to empty. In that case
                // no row matches, so every location loses its primary flag.
                ManagePrimaryLocationFlag();
            }
        }

        /// <summary>
        /// Returns false only when the user answers "no". The question is asked only when a primary
        /// location exists and is flagged primary; otherwise the change goes ahead.
        /// </summary>
        public virtual bool IsResponseOnPrimaryFacilityChangeIssueYes() {
            bool _OKtoProceed = true;

            if (this.MeetingProduct.PrimaryLocation != null && this.MeetingProduct.PrimaryLocation.PrimaryLocationFlag == true) {
                string issueKeyPrimaryFacilityChange = Milerel.API.Core.Validation.IssueBase.GetIssueKey("MTG_PRIMARY_FACILITY_CHANGE_ISSUE", this, string.Empty);
                string responsePrimaryFacilityChange = "";
                if (ValidationIssues.HandleResponseRequiredIssue(issueKeyPrimaryFacilityChange, ref responsePrimaryFacilityChange, new string[] { "" }, new string[] { "yes", "no" })) {
                    if (responsePrimaryFacilityChange.ToLower() == "yes") {
                        _OKtoProceed = true;
                    }
                    else if (responsePrimaryFacilityChange.ToLower() == "no") {
                        _OKtoProceed = false;
                    }
                }
                else {
                    // With no response yet, the issue is raised but true is still returned, so the
                    // caller goes on and applies the change.
                    this.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("MTG_PRIMARY_FACILITY_CHANGE_ISSUE", this, string.Empty));
                }
            }
            return _OKtoProceed;
        }

        /// <summary>
        /// True when a non-deleted row matches the current facility pair, or when any row is
        /// already added or modified. This is the same test GetExistingParentProductLocations
        /// applies, so after a true result UpdatePrimaryLocation finds a row.
        /// </summary>
        public virtual bool FacilityExists() {
            bool _FacilityExists = false;
            foreach (Milerel.API.Generated.MeetingInfo.MeetingProductLocation oItem in ParentProductLocations) {
                if ((oItem.ObjectState != BusinessObjectState.Deleted && oItem.MasterCustomerId == this.FacilityMasterCustomer && oItem.SubCustomerId == this.FacilitySubCustomer) 
                    || oItem.ObjectState == BusinessObjectState.Modified
                    || oItem.ObjectState == BusinessObjectState.Added) {
                    _FacilityExists = true;
                    break;
                }
            }
            return _FacilityExists;
        }

        /// <summary>
        /// Only parent products, or children with a resolvable parent, get a new row. It copies the
        /// facility pair and the product's Location; ManagePrimaryLocationFlag, which runs next for
        /// type M, sets the real primary flag.
        /// </summary>
        public virtual void AddPrimaryLocation() {
            if (Milerel.API.Base.ProductInfo.ProductCommon.HelperObject.IsParentProduct(this) || ParentProductInfo != null) {
                Milerel.API.Generated.MeetingInfo.MeetingProductLocation _PrimaryLocation = null;
                _PrimaryLocation = this.MeetingProduct.ParentProductLocations.Add();
                _PrimaryLocation.MasterCustomerId = this.FacilityMasterCustomer;
                _PrimaryLocation.SubCustomerId = this.FacilitySubCustomer;
                // Leave it as false.  It will auto fill based on SetFacilityMasteCustomer.
                _PrimaryLocation.PrimaryLocationFlag = false;
                _PrimaryLocation.Location = this.Location;
            }
        }

        /// <summary>
        /// Repoints the pending or matching row to the current facility instead of adding a second
        /// row. The old facility's row is therefore replaced, not kept.
        /// </summary>
        public virtual void UpdatePrimaryLocation() {
            if (Milerel.API.Base.ProductInfo.ProductCommon.HelperObject.IsParentProduct(this) || ParentProductInfo != null) {
                Milerel.API.Generated.MeetingInfo.MeetingProductLocation _ExistingMeetingProductLocation = null;

                _ExistingMeetingProductLocation = GetExistingParentProductLocations();

                if (_ExistingMeetingProductLocation != null) {

                    _ExistingMeetingProductLocation.MasterCustomerId = this.FacilityMasterCustomer;
                    _ExistingMeetingProductLocation.SubCustomerId = this.FacilitySubCustomer;

                    // Let it default off of SetFacilityMasterCustomer call.
                    _ExistingMeetingProductLocation.PrimaryLocationFlag = false;
                    _ExistingMeetingProductLocation.Location = this.Location;
                }    
            }
        }

        /// <summary>
        /// Recomputes primary flags across all location rows. For a modified parent product, it
        /// first moves sessions along with the meeting when the facility master customer differs
        /// from the original value.
        /// </summary>
        public virtual void ManagePrimaryLocationFlag() {
            if (Milerel.API.Base.ProductInfo.ProductCommon.HelperObject.IsParentProduct(this) && this.SourceRow.RowState == DataRowState.Modified) {
                // A change counts when the original value was null and one is now set, or when a
                // non-null original differs from the current value.
                if (((get_GetOriginalPropertyValue("FacilityMasterCustomer") == null && FacilityMasterCustomer.Length > 0)
                    || (get_GetOriginalPropertyValue("FacilityMasterCustomer") != null && !object.Equals(get_GetOriginalPropertyValue("FacilityMasterCustomer"), this.FacilityMasterCustomer)))
                    && SessionExists()
                ) {
                    PropagateNewFacilityToSession();
                }
            }

            foreach (Milerel.API.Generated.MeetingInfo.MeetingProductLocation oItem in this.MeetingProduct.ParentProductLocations) {
                // Only rows matching both the current master and sub customer stay primary; every
                // other row, deleted ones included, is set to false.
                oItem.PrimaryLocationFlag = oItem.MasterCustomerId == this.FacilityMasterCustomer && oItem.SubCustomerId == this.FacilitySubCustomer;
            }
        }

        /// <summary>
        /// True when the parent product has another sub-product with type code S.
        /// </summary>
        public virtual bool SessionExists() {
            bool _SessionExists = false;
            // The loop skips the product's own ProductId, so more than one entry is needed before
            // another sub-product can exist.
            if (Milerel.API.Base.ProductInfo.ProductCommon.HelperObject.IsParentProduct(this) && SubProductsWithParent.Expand().Count > 1) {
                foreach (Milerel.API.Generated.ProductInfo.Product oItem in this.SubProductsWithParent) {
                    if (oItem.ProductId != this.ProductId && string.Equals(oItem.ProductTypeCode, "S")) {
                        _SessionExists = true;
                        break;
                    }
                }
            }
            return _SessionExists;
        }

        /// <summary>
        /// Moves each session (type S) that was using the meeting's original facility onto the new
        /// facility. The original values are read from the Original version of SourceRow, which
        /// ManagePrimaryLocationFlag ensures is a modified row.
        /// </summary>
        public virtual void PropagateNewFacilityToSession() {
                // Update Session/Breakout with new facility location if appropriate.
                foreach (Milerel.API.Generated.ProductInfo.Product oItem in this.SubProductsWithParent) {
                    if (oItem.MeetingProduct != null && oItem.ProductId != this.ProductId && string.Equals(oItem.ProductTypeCode, "S")) {
                        // A session moves when both original facility columns are non-empty and it
                        // matches them exactly, or when the meeting had no original facility and
                        // the session has none. If a meeting moves from facility A/0 to B/0, a
                        // session on A/0 moves to B/0 and a session on C/0 stays.
                        if ((SourceRow["facility_mast_cust", DataRowVersion.Original].ToString().Length > 0
                            && SourceRow["facility_sub_cust", DataRowVersion.Original].ToString().Length > 0 
                            && oItem.MeetingProduct.FacilityMasterCustomer == SourceRow["facility_mast_cust", DataRowVersion.Original].ToString() 
                            && oItem.MeetingProduct.FacilitySubCustomer == Convert.ToInt32(SourceRow["facility_sub_cust", DataRowVersion.Original])
                            )
                            || (SourceRow["facility_mast_cust", DataRowVersion.Original].ToString().Length == 0 && oItem.MeetingProduct.FacilityMasterCustomer.Length == 0)
                        ) {
                            oItem.MeetingProduct.FacilityMasterCustomer = this.FacilityMasterCustomer;
                            oItem.MeetingProduct.FacilitySubCustomer = this.FacilitySubCustomer;
                        }
                    }
                }
        }

        /// <summary>
        /// Parent products keep the refund and registration cutoffs equal to the end date. So does
        /// a product whose parent resolves but has no meeting data. Other children keep their own
        /// cutoffs.
        /// </summary>
        public override void SetEndDate(DateTime value) {
            EndDate = value;

            if (Milerel.API.Base.ProductInfo.ProductCommon.HelperObject.IsParentProduct(this) || (ParentProductInfo != null && ParentProductInfo.MeetingProduct == null)) {
                this.LastRefundDate = value;
                this.LastRegistrationDate = value;
            }
        }

        #region Sybase 4941
        /// <summary>
        /// Updates room bookings after a primary room or configuration change. With
        /// EnforceMasterBlockFlag set, this applies only to sessions (S) and uses detail rows.
        /// Otherwise it applies to any product with a facility and uses master rows, and only when
        /// RoomScheduleConflicts reports none.
        /// </summary>
        public virtual void ManageMeetingProductLocations() {
            string masterCust = null;
            int subCust = 0;
            string roomId = null;
            string configCode = null;
            bool isPrimaryRoomScheduleDetailExist = false;
            Tuple<string, string> primaryRoomAndConfig = null;

            if (this.EnforceMasterBlockFlag) {
                if (_IsRoomOrConfigChanged && string.Equals(ProductTypeCode, "S")) {
                    masterCust = FacilityMasterCustomer;
                    subCust = FacilitySubCustomer;
                    roomId = "";
                    configCode = "";

                    if (MyPrimaryRoomScheduleDetail() != null) {
                        primaryRoomAndConfig = this.GetPrimaryRoomAndConfiguration();

                        // roomId and configCode were just set to empty, so the branch depends only
                        // on whether the primary booking has a room. With a room, that room's
                        // bookings for the facility are removed; without one, the existing rows
                        // are rewritten in place.
                        if (!string.IsNullOrEmpty(primaryRoomAndConfig.Item1) && (roomId.Length == 0 && configCode.Length == 0)) {
                            if (primaryRoomAndConfig.Item1.Length > 0) {
                                RemoveExistingRoomsFromFacility(primaryRoomAndConfig.Item1, masterCust, subCust);
                            }
                        }
                        else {
                            isPrimaryRoomScheduleDetailExist = true;
                        }
                    }

                    if (isPrimaryRoomScheduleDetailExist) {
                        // primaryRoomAndConfig.Item1 is empty on this path, so the update looks
                        // for rows whose room id is empty.
                        CreateAndUpdateRoomAndConfigurationSchedule(masterCust, subCust, roomId, configCode, true, primaryRoomAndConfig.Item1);
                    }
                    else if (!string.IsNullOrEmpty(roomId)) {
                        CreateRoomAndConfigurationSchedule(masterCust, subCust, roomId, configCode);
                    }

                    _IsRoomOrConfigChanged = false; //Reset tarck primary room/config changed flag
                }
            }
            else {
                bool isValid = false;
                if (_IsRoomOrConfigChanged && !this.EnforceMasterBlockFlag && FacilityMasterCustomer.Length > 0) {
                    isValid = !RoomScheduleConflicts();

                    if (isValid) {
                        masterCust = FacilityMasterCustomer;
                        subCust = FacilitySubCustomer;
                        roomId = "";
                        configCode = "";

                        if (MyPrimaryRoomScheduleMaster() != null) {
                            primaryRoomAndConfig = this.GetPrimaryRoomAndConfiguration();

                            if (!string.IsNullOrEmpty(primaryRoomAndConfig.Item1) && (roomId.Length == 0 && configCode.Length == 0)) {
                                if (primaryRoomAndConfig.Item1.Length > 0) {
                                    RemoveExistingRoomsFromFacility(primaryRoomAndConfig.Item1, masterCust, subCust);
                                }
                            }
                            else {
                                isPrimaryRoomScheduleDetailExist = true;
                            }
                        }

                        if (isPrimaryRoomScheduleDetailExist) {
                            CreateAndUpdateRoomAndConfigurationSchedule(masterCust, subCust, roomId, configCode, true, primaryRoomAndConfig.Item1);
                        }
                        else if (!string.IsNullOrEmpty(roomId)) {
                            CreateRoomAndConfigurationSchedule(masterCust, subCust, roomId, configCode);
                        }

                        // The flag is cleared only when there is no conflict, so a change that was
                        // blocked is tried again on the next BeforeValidate.
                        _IsRoomOrConfigChanged = false; //Reset tarck primary room/config changed flag
                    }
                }
            }
        }

        /// <summary>
        /// This method is used to fetch the MasterCustomer(/FacilityId)'s primary room and config.
        /// </summary>
        public virtual MeetingRoomScheduleDetail MyPrimaryRoomScheduleDetail() {
            MeetingRoomScheduleDetail primaryRoomScheduleDetail = null;
            MeetingProductLocation primaryFacility = null;
            List<BusinessObject> roomScheduleDetails = null;
            // Sorting by id and then end date makes the first element the booking with the lowest
            // MeetingRoomScheduleDetailId.
            SortPropertyInfo[] sortProps = new SortPropertyInfo[2] {
                                            new SortPropertyInfo("MeetingRoomScheduleDetailId", SortDirection.Ascending),
                                            new SortPropertyInfo("EndDate", SortDirection.Ascending)
                                        };

            if (ParentProductLocations != null) {
                // The primary facility is the location row matching the product's facility master
                // and sub customer. If no row matches, the result is null.
                primaryFacility = ParentProductLocations.Find(x => x.MasterCustomerId == this.FacilityMasterCustomer && x.SubCustomerId == this.FacilitySubCustomer);
                if (primaryFacility != null && primaryFacility.RoomScheduleDetails != null) {
                    if (primaryFacility.RoomScheduleDetails.Count > 0) {
                        roomScheduleDetails = primaryFacility.RoomScheduleDetails.GetSortedList(sortProps);
                        primaryRoomScheduleDetail = (MeetingRoomScheduleDetail)roomScheduleDetails[0];
                    }
                    else if(RoomScheduleDetails != null && RoomScheduleDetails.Count > 0) {
                        // When the location has no detail rows, the product's own details are
                        // searched in the same order, and the first one at this facility is taken.
                        roomScheduleDetails = RoomScheduleDetails.GetSortedList(sortProps);

                        foreach (MeetingRoomScheduleDetail result in roomScheduleDetails) {
                            if(string.Equals(this.FacilityMasterCustomer, result.FacilityMasterCustomer) && this.FacilitySubCustomer == result.FacilitySubCustomer) {
                                primaryRoomScheduleDetail = result;
                                break;
                            }
                        }
                    }
                }
            }
             
            return primaryRoomScheduleDetail;
        }

        /// <summary>
        /// Reads the primary room and configuration from a detail row when EnforceMasterBlockFlag
        /// is set, and from a master row otherwise.
        /// </summary>
        public virtual Tuple<string, string> GetPrimaryRoomAndConfiguration() {
            MeetingRoomScheduleMaster primaryRoomScheduleMaster = null;
            MeetingRoomScheduleDetail primaryRoomScheduleDetail = null;
            string primaryRoom = string.Empty;
            string configCode = string.Empty;

            if (this.EnforceMasterBlockFlag) {
                primaryRoomScheduleDetail = MyPrimaryRoomScheduleDetail();
                if (primaryRoomScheduleDetail != null) {

                    if (!string.IsNullOrEmpty(primaryRoomScheduleDetail.FacilityRoomId)) {
                        primaryRoom = primaryRoomScheduleDetail.FacilityRoomId;
                    }

                    if (!string.IsNullOrEmpty(primaryRoomScheduleDetail.ConfigurationCode)) {
                        configCode = primaryRoomScheduleDetail.ConfigurationCode;
                    }
                }
            }
            else {
                primaryRoomScheduleMaster = MyPrimaryRoomScheduleMaster();
                if (primaryRoomScheduleMaster != null) {

                    if (!string.IsNullOrEmpty(primaryRoomScheduleMaster.FacilityRoomID)) {
                        primaryRoom = primaryRoomScheduleMaster.FacilityRoomID;
                    }

                    if (!string.IsNullOrEmpty(primaryRoomScheduleMaster.ConfigurationCode)) {
                        configCode = primaryRoomScheduleMaster.ConfigurationCode;
                    }
                }
            }
            // Missing values stay string.Empty, so neither item is ever null;
            // ManageMeetingProductLocations relies on this when it reads Item1.
            return Tuple.Create(primaryRoom, configCode);
        }

        /// <summary>
        /// With EnforceMasterBlockFlag set, returns the lowest-id master booked on the primary
        /// facility location. Otherwise it returns the product's own lowest-id master at the
        /// current facility. Null is returned when nothing matches.
        /// </summary>
        public virtual MeetingRoomScheduleMaster MyPrimaryRoomScheduleMaster() {
            SortPropertyInfo[] sortProps = new SortPropertyInfo[2] {
                                            new SortPropertyInfo("MeetingRoomScheduleMasterId", SortDirection.Ascending),
                                            new SortPropertyInfo("EndDate", SortDirection.Ascending)
                                        };

            if (EnforceMasterBlockFlag) {
                MeetingProductLocation primaryFacility = null;
                List<BusinessObject> primaryRoomScheduleMasters = null;

                if (ParentProductLocations != null) {
                    primaryFacility = ParentProductLocations.Find(x => x.MasterCustomerId == this.FacilityMasterCustomer && x.SubCustomerId == this.FacilitySubCustomer);
                    if (primaryFacility != null && primaryFacility.RoomScheduleMasters != null && primaryFacility.RoomScheduleMasters.Expand().Count > 0) {
                        primaryRoomScheduleMasters = primaryFacility.RoomScheduleMasters.GetSortedList(sortProps);
                        return (MeetingRoomScheduleMaster)primaryRoomScheduleMasters[0];
                    }
                }
            }
            else {
                if (RoomScheduleMasters != null) {
                    List<BusinessObject> roomScheduleMasters = null; 
                    roomScheduleMasters = RoomScheduleMasters.GetSortedList(sortProps);

                    foreach (MeetingRoomScheduleMaster result in roomScheduleMasters) {
                        if(string.Equals(this.FacilityMasterCustomer, result.FacilityMasterCustomer) && this.FacilitySubCustomer == result.FacilitySubCustomer) {
                            return result;
                        }
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// Removes bookings at the given facility. An empty facilityRoom removes every booking
        /// there; otherwise only that room's bookings are removed. The collection is chosen by
        /// EnforceMasterBlockFlag.
        /// </summary>
        public virtual void RemoveExistingRoomsFromFacility(string facilityRoom, string facilityMasterCustomer, int facilitySubCustomer) {
            if (EnforceMasterBlockFlag) {
                if (RoomScheduleDetails != null && RoomScheduleDetails.Expand().Count > 0) {
                    // The loop runs backwards so that removing index i does not shift the indexes
                    // still to be visited.
                    for (int i = RoomScheduleDetails.Count - 1; i >= 0; i += -1) {
                        if (string.Equals(facilityMasterCustomer, RoomScheduleDetails[i].FacilityMasterCustomer) && facilitySubCustomer == RoomScheduleDetails[i].FacilitySubCustomer) {
                            if (string.IsNullOrEmpty(facilityRoom) || string.Equals(facilityRoom, RoomScheduleDetails[i].FacilityRoomId)) {
                                RoomScheduleDetails.Remove(RoomScheduleDetails[i]);
                            }
                        }
                    }
                }
            }
            else {
                if (RoomScheduleMasters != null && RoomScheduleMasters.Expand().Count > 0) {
                    for (int i = RoomScheduleMasters.Count - 1; i >= 0; i += -1) {
                        if (string.Equals(facilityMasterCustomer, RoomScheduleMasters[i].FacilityMasterCustomer) && facilitySubCustomer == RoomScheduleMasters[i].FacilitySubCustomer) {
                            if (string.IsNullOrEmpty(facilityRoom) || string.Equals(facilityRoom, RoomScheduleMasters[i].FacilityRoomID)) {
                                RoomScheduleMasters.Remove(RoomScheduleMasters[i]);
                            }
                        }
                    }
                }
            }
        }

        public virtual void CreateRoomAndConfigurationSchedule(string strFacilityMasterCustomer, int intFacilitySubCustomer, string strRoomId, string strConfig) {
            // Always adds new booking rows: IsUpdate is false, and no old room id is used.
            this.CreateAndUpdateRoomAndConfigurationSchedule(strFacilityMasterCustomer, intFacilitySubCustomer, strRoomId, strConfig, false, "");
        }

        /// <summary>
        /// Writes one booking per day between StartDate and EndDate, each day using the product's
        /// start and end times. In update mode it reuses the row that matches the facility, product
        /// and old room id, and adds a row when none matches.
        /// </summary>
        public virtual void CreateAndUpdateRoomAndConfigurationSchedule(string strFacilityMasterCustomer, int intFacilitySubCustomer, string strRoomId, string strConfig, bool IsUpdate, string strOldRoomId) {

            DateTime startDate = StartDate;
            DateTime endDate = StartDate;
            DateTime realEndDate;
            MeetingRoomScheduleMaster oRoomScheduleMaster = null;
            MeetingRoomScheduleDetail oRoomScheduleDetail = null;

            // Trace for 09:00 on day 1 to 17:00 on day 3 with MultiDayFlag set. The passes produce
            // day 1, day 2 and day 3, each 09:00–17:00. After day 3, endDate equals EndDate and
            // the loop stops. A same-day 09:00–17:00 span gives one row, and an EndDate not after
            // StartDate gives none.
            while (endDate < EndDate) {
                // The day-plus-time values are rebuilt through ToShortDateString/ToLongTimeString
                // and Convert.ToDateTime. All three use the current culture, so the date and time
                // formats must round-trip there.
                endDate = Convert.ToDateTime(startDate.Date.ToShortDateString() + " " + EndDate.ToLongTimeString());
                startDate = Convert.ToDateTime(endDate.ToShortDateString() + " " + StartDate.ToLongTimeString());
                realEndDate = Convert.ToDateTime(startDate.ToShortDateString() + " " + EndDate.ToLongTimeString());

                if (EnforceMasterBlockFlag) {
                    if (IsUpdate) {
                        // Detail rows are matched on ParentProductID as well as product, facility
                        // and old room id.
                        oRoomScheduleDetail = (Milerel.API.Base.MeetingInfo.MeetingRoomScheduleDetail)RoomScheduleDetails.Find(x => x.FacilityMasterCustomer == strFacilityMasterCustomer && 
                                                                        x.FacilitySubCustomer == intFacilitySubCustomer && 
                                                                        x.ProductId == this.ProductId && x.ParentProductID == this.ParentProductID && 
                                                                        x.FacilityRoomId == strOldRoomId);
                        if (oRoomScheduleDetail == null) {
                            oRoomScheduleDetail = (Milerel.API.Base.MeetingInfo.MeetingRoomScheduleDetail)RoomScheduleDetails.Add();
                        }
                    }
                    else {
                        oRoomScheduleDetail = (Milerel.API.Base.MeetingInfo.MeetingRoomScheduleDetail)RoomScheduleDetails.Add();
                    }

                    if (oRoomScheduleDetail != null) {
                        oRoomScheduleDetail.FacilityMasterCustomer = strFacilityMasterCustomer;
                        oRoomScheduleDetail.FacilitySubCustomer = intFacilitySubCustomer;
                        oRoomScheduleDetail.ProductId = this.ProductId;
                        oRoomScheduleDetail.ParentProductID = this.ParentProductID;
                        oRoomScheduleDetail.StartDate = startDate;
                        oRoomScheduleDetail.EndDate = realEndDate;
                        oRoomScheduleDetail.FacilityRoomId = strRoomId;
                        oRoomScheduleDetail.ConfigurationCode = strConfig;
                    }
                }
                else {
                    if (IsUpdate) {
                        // Master rows are matched without ParentProductID, since master rows here
                        // are given no parent id.
                        oRoomScheduleMaster = (Milerel.API.Base.MeetingInfo.MeetingRoomScheduleMaster)RoomScheduleMasters.Find(x => x.FacilityMasterCustomer == strFacilityMasterCustomer
                                                                        && x.FacilitySubCustomer == intFacilitySubCustomer
                                                                        && x.ProductId == this.ProductId
                                                                        && x.FacilityRoomID == strOldRoomId);
                        if (oRoomScheduleMaster == null) {
                            oRoomScheduleMaster = (Milerel.API.Base.MeetingInfo.MeetingRoomScheduleMaster)RoomScheduleMasters.Add();
                        }
                    }
                    else {
                        oRoomScheduleMaster = (Milerel.API.Base.MeetingInfo.MeetingRoomScheduleMaster)RoomScheduleMasters.Add();
                    }

                    if (oRoomScheduleMaster != null) {
                        oRoomScheduleMaster.FacilityMasterCustomer = strFacilityMasterCustomer;
                        oRoomScheduleMaster.FacilitySubCustomer = intFacilitySubCustomer;
                        oRoomScheduleMaster.ProductId = ProductId;
                        oRoomScheduleMaster.StartDate = startDate;
                        oRoomScheduleMaster.EndDate = realEndDate;
                        oRoomScheduleMaster.FacilityRoomID = strRoomId;
                        oRoomScheduleMaster.ConfigurationCode = strConfig;
                    }
                }

                // For a single-day product startDate does not advance; endDate already equals
                // EndDate after the first pass, so the loop ends.
                if (MultiDayFlag) {
                    startDate = startDate.AddDays(1);
                }
            }
        }

        /// <summary>
        /// Loads every master booking for the product's facility, then drops the rows deleted in
        /// this unsaved dataset, so pending deletions are not counted as bookings.
        /// </summary>
        public virtual bool RoomScheduleConflicts() {
            bool isConflict = false;
            MeetingRoomScheduleMasters allRooms = PrimaryLocationAllRoomScheduleMasters();
            
            // GetChanges(Deleted) returns null when there are no deleted rows. The deleted rows'
            // ids can only be read from the Original version.
            DataTable oDeletedRows = Container.Dataset.Tables["MTG_ROOM_SCHEDULE_MASTER"].GetChanges(DataRowState.Deleted);
            if (oDeletedRows != null && oDeletedRows.Rows.Count > 0) {
                for (int i = 0; i <= oDeletedRows.Rows.Count - 1; i += +1) {
                    allRooms.Remove(allRooms.Find(x => x.MeetingRoomScheduleMasterId == Convert.ToInt64(oDeletedRows.Rows[i]["MTG_ROOM_SCHEDULE_MASTER_ID", DataRowVersion.Original])));
                }
            }
            return isConflict;
        }

        // Fills the collection of RoomScheduleMasters booked for this product's facility.
        public virtual MeetingRoomScheduleMasters PrimaryLocationAllRoomScheduleMasters() {
            MeetingRoomScheduleMasters oRoomScheduleMasters = null;
            // Null is returned when FacilityMasterCustomer is empty; the sub customer test passes
            // for any int value.
            if (FacilityMasterCustomer.Length > 0 && FacilitySubCustomer.ToString().Length > 0) {
                // The collection is filled from storage and filtered to the facility master and
                // sub customer, so it can include bookings for other products at the same
                // facility.
                oRoomScheduleMasters = (MeetingRoomScheduleMasters)Global.GetCollection(BusinessContext, NamespaceEnum.MeetingInfo, "MeetingRoomScheduleMasters");
                oRoomScheduleMasters.Filter.Add("FacilityMasterCustomer", FacilityMasterCustomer);
                oRoomScheduleMasters.Filter.Add("FacilitySubCustomer", FacilitySubCustomer.ToString());
                oRoomScheduleMasters.FillMode = CollectionFillModeEnum.SecondLevel;
                oRoomScheduleMasters.Fill();
            }
            return oRoomScheduleMasters;
        }

        /// <summary>
        /// When a single-day product's start or end changes, moves the master booking that carried
        /// the old times to the new times. No booking is moved if another live booking overlaps the
        /// new window.
        /// </summary>
        public virtual void UpdateRoomScheduleDates() {
            MeetingRoomScheduleMaster roomScheduleMaster = null;
            bool isEditable = true;

            if ((this.get_IsPropertyValueChanged("StartDate") || this.get_IsPropertyValueChanged("EndDate")) 
                && !MultiDayFlag 
                && RoomScheduleMasters != null && RoomScheduleMasters.Expand().Count > 0) {
                
                foreach (MeetingRoomScheduleMaster result in RoomScheduleMasters) {
                    if (result.ObjectState != BusinessObjectState.Deleted) {
                        // A row whose times equal the original StartDate and EndDate is taken as
                        // the product's own booking, so it is never counted as an overlap.
                        if (Convert.ToDateTime(get_GetOriginalPropertyValue("StartDate")) == result.StartDate
                            && Convert.ToDateTime(get_GetOriginalPropertyValue("EndDate")) == result.EndDate
                        ) {
                            roomScheduleMaster = result;
                        }
                        else if ((StartDate >= result.StartDate && StartDate < result.EndDate) || (result.StartDate >= StartDate && result.StartDate < EndDate)) {
                            // Overlap means the new start falls inside the row, or the row starts
                            // inside the new window. Any overlap stops the scan and blocks the
                            // move.
                            isEditable = false;
                            break;
                        }
                    }
                }

                // Example: the original time is 09:00–11:00, with row A at 09:00–11:00 and row B
                // at 13:00–15:00. Moving to 10:00–12:00 updates A. Moving to 12:00–14:00 overlaps
                // B, so nothing is updated.
                if (isEditable && roomScheduleMaster != null) {
                    roomScheduleMaster.StartDate = StartDate;
                    roomScheduleMaster.EndDate = EndDate;
                }
            }
        }
        #endregion
    }
}
