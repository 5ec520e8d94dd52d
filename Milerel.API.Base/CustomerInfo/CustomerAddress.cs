/*
 * Extends the generated customer address business object with edit rules, field checks, calls to
 * outside address validation and geocoding services, and the building of display text for the
 * address. Validate drives the flow. It applies the default country and the country's field rules,
 * checks postal code and city, and blocks location changes on addresses tied to open order lines.
 * For added or modified records it then calls ValidateAddress and, when configured,
 * GeoCodeAdddress, and finally rebuilds the formatted text. ValidateAddress works as a question
 * and answer: without an answer it calls the service and raises an issue that asks the user to
 * confirm, and once an answer exists it copies the stored service response into the address. The
 * formatting methods all walk the country's address structure rows ordered by line number.
 */
using System;
using System.Data;
using System.Runtime.Serialization;
using System.Reflection;
using System.Text;

using Milerel.Contract;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.ApplicationInfo;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.DataAccess;
using System.Collections.Generic;
using NEnums = TIMSS.Enumerations;
using Logger = Milerel.Logging.Logger;
using LogManager = Milerel.Logging.LogManager;
using TIMSS;
using Settings = TIMSS.Configuration.Settings;
using IResultSet = TIMSS.Interfaces.IResultSet;
using CachedApplicationParameter = Milerel.CacheStore.Proxy.CachedApplicationParameter;
using Milerel.ThirdPartyInterfaces;
using APIParent = Milerel.API.Generated.CustomerInfo;
using Milerel.Logging;
using System.Text.RegularExpressions;
using BusinessContext = Milerel.Contract.BusinessContext;
using PropertyInfo = Milerel.API.Core.PropertyInfo;

namespace Milerel.API.Base.CustomerInfo
{
	/// <summary>
	/// Customer address with country-driven required and length rules, third-party validation and
	/// formatted display text; Validate is the entry point that calls the other members in order.
	/// </summary>
	[Serializable]
	public class CustomerAddress : Milerel.API.Generated.CustomerInfo.CustomerAddress
	{
		#region Fields
		/// <summary>
		/// One logger shared by every instance; it is used only for start and end debug tracing.
		/// </summary>
		private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");
		/// <summary>
		/// Last response from the address validation service. It is assigned only inside
		/// ValidateAddress, and while it is non-null ValidateAddress reuses it instead of calling
		/// the service again.
		/// </summary>
		private ValidateAddressResponse _ValidatedAddressResponse;
		/// <summary>
		/// Starts false and is not assigned in this class; when true it is one of the conditions
		/// that lets ValidateAddress copy the service's address over the entered one.
		/// </summary>
		private bool _IsAddressValidationAutoRespond = false;

		#endregion Fields

		#region Constructors
		/// <summary>
		/// Deserialization constructor; all state is restored by the base class.
		/// </summary>
		public CustomerAddress(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{ }
		public CustomerAddress() : base() { }
		public CustomerAddress(BusinessObjectCollection Container) : base(Container) { }
		public CustomerAddress(BusinessObjectCollection Container, System.Data.DataRow Row) : base(Container, Row) { }
		public CustomerAddress(Schema Schema) : base(Schema) { }

		#endregion Constructors 

		#region Properties and Member Functions



		/// <summary>
		/// This method sets the CountryCode to default value.
		/// </summary>
		public void SetCountryCode()
		{
			// When CanEdit is false the method leaves the country code, its description and the
			// required and length rules exactly as they are.
			if (!CanEdit())
				return;

			// An empty country code takes the organization default. For example, with an empty
			// code and an org default of "USA", CountryCode becomes "USA" and CountryDescription
			// is read from the cached country entry for "USA".
			if (CountryCode == null || CountryCode == string.Empty)
			{
				string defaultCountryCode = "";
				defaultCountryCode = CachedApplicationOrganization.GetCachedData(BusinessContext, BusinessContext.OrgId).DefaultCountryCode;
				// A blank or whitespace default leaves CountryCode empty, so
				// ImposeRequiredAndMaxLength below falls back to the "[ALL]" structure rows if
				// nothing is cached for the empty code.
				if (defaultCountryCode.Trim().Length > 0)
				{
					CountryCode = defaultCountryCode;
					CountryDescription = CachedApplicationCountry.GetCachedData(BusinessContext, CountryCode).CountryDescription;
				}
			}
			else if (IsCountryCodeValid(CountryCode))
			{
				// Reached only when IsCountryCodeValid passes. That method throws
				// ApplicationException for an inactive country rather than returning false, so an
				// inactive code stops SetCountryCode and the Validate call that made it.
				CountryDescription = CachedApplicationCountry.GetCachedData(BusinessContext, CountryCode).CountryDescription;
			}

			// Runs on both branches, so required flags and maximum lengths always follow the
			// country code as it stands after this method.
			ImposeRequiredAndMaxLength();
		}

		/// <summary>
		/// This method checks if PostalCode is valid based on CountryCode 
		/// </summary>
		public void SetPostalCode()
		{
			bool invalidPostalCode = false;
			if (!CanEdit())
				return;

			// Only a non-blank postal code is checked. IsPostalCodeValid can blank PostalCode as a
			// side effect, but the emptiness tests here run first. For example, "12AB" on a USA
			// address passes both tests, is then cleared by IsPostalCodeValid, and the flag still
			// comes out true.
			invalidPostalCode = !string.IsNullOrEmpty(this.PostalCode) && this.PostalCode.Trim().Length > 0 && !IsPostalCodeValid();
			// The issue is keyed to the PostalCode property, and its message argument is that
			// property's schema caption.
			ValidationIssues.Assert(invalidPostalCode, new IssueBase("INVALID_PROPERTY_ISSUE", this, "PostalCode", new string[1] { ((PropertyInfoList)this.Schema)["PostalCode"].Caption }));
		}

		/// <summary>
		/// This method checks if City is valid basedon CountryCode 
		/// </summary>
		public void SetCity()
		{
			// Flag starts false, so an early return or a blank city never raises the city issue.
			bool invalidCity = false;
			if (!CanEdit())
				return;

			// A blank city is skipped. IsCityValid only checks USA addresses whose country has
			// postal code validation switched on, so every other address passes.
			invalidCity = !string.IsNullOrEmpty(this.City) && this.City.Trim().Length > 0 && !this.IsCityValid();
			ValidationIssues.Assert(invalidCity, new IssueBase("INVALID_PROPERTY_ISSUE", this, "City", new string[1] { ((PropertyInfoList)this.Schema)["City"].Caption }));
		}

		/// <summary>
		/// This method returns flag if address record can be edited and
		/// Also sets a validation issue to indicate why it is not allowed to edit the record.
		/// </summary>
		/// <returns>Returns true if address record can be edited. Otherwise, false.</returns>
		public bool CanEdit()
		{
			// Defaults to editable. An empty country code, or no matching address detail,
			// therefore returns true.
			bool flag = true;

			if (this.CountryCode.Length > 0)
			{
				CustomerAddressDetail addressDetail = null;
				// Finds the detail from the container's parent first, then by key in Details.
				addressDetail = GetAddressDetail();

				if (addressDetail != null)
				{
					// The order of tests matters. A BLANK address type always blocks edits. A
					// detail with a company master customer is always editable, even for an
					// address owned by someone else. Otherwise, an address whose owning
					// MasterCustomerId differs from the detail's is read-only: detail for customer
					// A pointing at an address owned by B, with no company master customer, gives
					// false.
					if (addressDetail.AddressTypeCode == "BLANK")
						flag = false;
					else if (addressDetail.CompanyMasterCustomer.Length > 0) // is delagator/assistant
						flag = true;
					else if (addressDetail.Address != null && addressDetail.Address.MasterCustomerId != addressDetail.MasterCustomerId)
						flag = false;
				}

				// The flag can only be false when addressDetail was found, because every branch
				// that sets false sits inside the null check above, so addressDetail is non-null
				// in this block.
				if (flag == false)
				{
					ValidationIssues.Assert(!string.Equals(addressDetail.AddressTypeCode, "BLANK"),
						new IssueBase("ADDRESS_EDITS_NOT_ALLOWED_ISSUE", this, string.Empty, null));
					ValidationIssues.Remove(IssueBase.GetIssueKey("ADDRESS_EDITS_NOT_ALLOWED_ISSUE", this, null));
				}
			}

			return flag;
		}

		public override void Validate()
		{
			_logger.Debug("Start method: Validate");

			CustomerAddressDetail addressDetail = null;
			IssueBase issue = null;
			string key = "";

			// Deleted records skip every check, service call and formatting step.
			if (ObjectState == NEnums.BusinessObjectState.Deleted)
				return;

			// Runs first so the default country, its description and its required and length rules
			// are in place before the postal code, city and base checks that depend on them.
			SetCountryCode();

			// The same detail lookup feeds the required-field adjustment and the service step
			// further down.
			addressDetail = GetAddressDetail();
			// For a BLANK address type the country's required flags are cleared before
			// base.Validate checks them; for other types they are reapplied when
			// CanAddressFieldsBeMarkedRequired allows it.
			UpdateRequiredPropertyForBlankAddressType(addressDetail);

			// Field-level checks run only when the address is attached to a parent object or a
			// Details collection.
			if (ParentObject != null || Details != null)
			{
				SetPostalCode();
				SetCity();
				base.Validate();
			}

			// if not a new record and trying to edit a record that is not allowed, API validation must handle this.
			ValidationIssues.Assert(!IsNewObjectFlag && !CanUpdateAddress(),
				new IssueBase("CANNOT_UPDATE_ADDRESS_ISSUE", this, "Cannot Update Address", null));

			// The service step runs only when IsValid reports true after all the checks above, so
			// an address with blocking field issues is never sent out.
			if (IsValid())
			{
				if (addressDetail != null)
				{
					// Unchanged records are not validated or geocoded again.
					if (ObjectState == NEnums.BusinessObjectState.Added || ObjectState == NEnums.BusinessObjectState.Modified)
					{
						// Validate Address and Format Address for Customer There is chance that we exposed here if config does not have value set
						// to disable both ValidateAddess and GeoCoding  in that case we need to validate and geocode if geocode is enabled
						if (ParentObject != null && ParentObject is CustomerAddressDetail || Details != null)
						{
							// IsAddressValidated stops a repeat call once validation has
							// completed. ValidateAddress also returns null on its own when
							// validation is switched off for this address.
							if (!IsAddressValidated)
							{
								this.ValidateAddress();
							}

							// Geocoding runs only for USA addresses (trimmed and upper-cased, so "
							// usa" matches), with the user-defined validator off and CDQPGeoCoding
							// on. Settings values are compared lower-cased, so "TRUE" counts as
							// enabled.
							if (CountryCode.Trim().ToUpper() == "USA" && Settings.GetStringValue("ThirdPartyInterfaces", "UserDefinedAddressValidatorService", "Enabled").ToLower() != "true"
								&& Settings.GetStringValue("ThirdPartyInterfaces", "CDQPGeoCoding", "Enabled").ToLower() == "true")
							{
								// Do Geo Coding
								GeoCodeAdddress();
							}
							else if (Settings.GetStringValue("ThirdPartyInterfaces", "UserDefinedAddressValidatorService", "Enabled").ToLower() != "true")
							{
								// Clear out GeoCoding info.
								this.Latitude = 0;
								// Together with the line above, this zeroes the coordinates of
								// every address that was not geocoded while the user-defined
								// validator is off. With that validator on, the coordinates are
								// left as ValidateAddress set them.
								this.Longitude = 0;
							}
						}
					}
				}
			}

			// The formatted text is rebuilt only for new records or when an address, county,
			// country, state, postal code or city value differs from its original. The comparison
			// goes through TIMSS.Common.Utilities.StringsEqual.
			if ((this.ParentObject != null || this.Details != null) &&
						(this.IsNewObjectFlag ||
						!TIMSS.Common.Utilities.StringsEqual(Address1, Convert.ToString(get_GetOriginalPropertyValue("Address1"))) ||
						!TIMSS.Common.Utilities.StringsEqual(Address2, Convert.ToString(get_GetOriginalPropertyValue("Address2"))) ||
						!TIMSS.Common.Utilities.StringsEqual(Address3, Convert.ToString(get_GetOriginalPropertyValue("Address3"))) ||
						!TIMSS.Common.Utilities.StringsEqual(Address4, Convert.ToString(get_GetOriginalPropertyValue("Address4"))) ||
						!TIMSS.Common.Utilities.StringsEqual(County, Convert.ToString(get_GetOriginalPropertyValue("County"))) ||
						!TIMSS.Common.Utilities.StringsEqual(CountryCode, Convert.ToString(get_GetOriginalPropertyValue("CountryCode"))) ||
						!TIMSS.Common.Utilities.StringsEqual(State, Convert.ToString(get_GetOriginalPropertyValue("State"))) ||
						!TIMSS.Common.Utilities.StringsEqual(PostalCode, Convert.ToString(get_GetOriginalPropertyValue("PostalCode"))) ||
						!TIMSS.Common.Utilities.StringsEqual(City, Convert.ToString(get_GetOriginalPropertyValue("City"))))) 
			{
				// Must run before BuildFormattedCityStatePostal. It also runs UpdateAddressStatus
				// in its finally block, so a modified address can have its detail status changed
				// here as well.
				this.BuildFormattedAddress();
				this.BuildFormattedCityStatePostal();
			}

			_logger.Debug("End method: Validate");
		}

		/// <summary>
		/// Assigns a value to the address primary key 
		/// </summary>
		/// <param name="Temporary"></param>
		protected override void NewKey(bool Temporary = false)
		{

			_logger.Debug("Start method: NewKey");

			// The key property is read first because its column name is passed to the number
			// generator.
			LongValuePropertyInfo keyProperty = this.Schema.ValueProperties["CustomerAddressId"] as LongValuePropertyInfo;
			//shadow business logic base class that sets the id.
			base.NewKey(Temporary);

			// Only a temporary key takes its id from Global.App.NextNumber, which is keyed on this
			// table and key column. Otherwise whatever base.NewKey assigned is kept.
			if (Temporary)
			{
				this.CustomerAddressId = Global.App.NextNumber(this.BusinessContext, base.Schema.TableName, keyProperty.ColumnName);
			}

			_logger.Debug("End method: NewKey");
		}

		public override void SetDefaults()
		{
			// Base defaults are applied first, so the org default country overrides any country
			// the base set.
			base.SetDefaults();

			string defaultCountryCode = "";

			defaultCountryCode = CachedApplicationOrganization.GetCachedData(BusinessContext, BusinessContext.OrgId).DefaultCountryCode;
			// A blank org default keeps the base value. Unlike SetCountryCode, this sets no
			// CountryDescription and applies no required or length rules.
			if (defaultCountryCode.Trim().Length > 0)
			{
				CountryCode = defaultCountryCode;
			}
		}

		#region OnFillComplete
		public override void OnFillComplete()
		{
			// After a load, the country rules are applied only when the record has a country code.
			// A record without one keeps the schema's own flags.
			base.OnFillComplete();
			if (!string.IsNullOrEmpty(CountryCode))
			{
				ImposeRequiredAndMaxLength();
			}
		}
		#endregion

		public override bool CanUpdateAddress()
		{
			_logger.Debug("Start method: CanUpdateAddress");

			StringBuilder query = new StringBuilder();
			DataSet ds = null;
			IResultSet results = null;
			bool canUpdate = true;

			// Only location fields trigger the order check. Changes to Address1 to Address4 alone
			// never block an update.
			if ((get_IsPropertyValueChanged("PostalCode") || get_IsPropertyValueChanged("State") ||
			   get_IsPropertyValueChanged("CountryCode") || get_IsPropertyValueChanged("County") || get_IsPropertyValueChanged("City")))
			{
				// Existence test: it looks for any order line shipped to this address that carries
				// shipping or tax and is still open. For INV that means a fulfill status other
				// than S or P and an invoice not posted, for ADV an invoice not posted, and for
				// any other subsystem no invoice number yet.
				query.AppendLine("SELECT TOP 1 1 ");
				query.AppendLine(" FROM ORDER_DETAIL ");
				query.AppendLine(" WHERE SHIP_ADDRESS_ID = ");
				// The address id is passed through QuoteString rather than concatenated raw.
				query.AppendLine(TIMSS.Common.Functions.QuoteString(this.CustomerAddressId.ToString()));
				query.AppendLine(" AND (BASE_SHIP_AMOUNT > 0 OR BASE_TAX_AMOUNT > 0) ");
				query.AppendLine(" AND ((SUBSYSTEM = 'INV' and FULFILL_STATUS_CODE NOT IN ('S', 'P') and INVOICE_POSTED_FLAG = 'N' ) OR");
				query.AppendLine("	(SUBSYSTEM = 'ADV' AND INVOICE_POSTED_FLAG = 'N') OR (SUBSYSTEM NOT IN ('INV', 'ADV') AND INVOICE_NO IS NULL)) ");

				results = Global.App.GetData(BusinessContext, new SimpleRequest("ORDER_DETAIL", query.ToString()));

				ds = results.Unpack();

				// An update is blocked only when exactly one table with exactly one row comes
				// back. A null dataset or an empty table leaves canUpdate true.
				if (ds != null && ds.Tables.Count == 1)
				{
					if (ds.Tables[0].Rows.Count == 1)
					{
						canUpdate = false;
					}
				}
			}

			_logger.Debug("End method: CanUpdateAddress");

			return canUpdate;
		}

		public override ValidateAddressResponse ValidateAddress()
		{
			// Not forced, so an address whose fields are unchanged since load is not sent to the
			// service.
			return ValidateAddress(false);
		}

		/// <summary>
		/// Validates address 
		/// </summary>
		/// <returns></returns>
		public override ValidateAddressResponse ValidateAddress(bool ForceValidate)
		{
			_logger.Debug("Start method: ValidateAddress");
			string key = "";
			IssueBase issue = null;
			string Response = "";
			// Returns null unless validation applies. That happens when GroupOneValidation is
			// exactly "false" (any case) or the country has no address interface, unless the
			// user-defined validator is enabled. A blank GroupOneValidation value does not count
			// as disabled.
			if (Settings.GetStringValue("ThirdPartyInterfaces", "GroupOneValidation", "Enabled").ToLower() == "false" || !AddressInterfaceCheck(CountryCode))
			{
				if (Settings.GetStringValue("ThirdPartyInterfaces", "UserDefinedAddressValidatorService", "Enabled").ToLower() != "true")
				{
					return null;
				}
			}
			CustomerAddressDetail addressDetail = null;
			APIParent.Customer customer = null;
			ValidateAddressResponse response = null;

			// The service is called here only while no response is cached. With a cached response
			// this block is skipped and addressDetail is found further down.
			if (_ValidatedAddressResponse == null)
			{
				// A Customer root is searched first; otherwise the Details collection. Both match
				// on master id, sub id and address id.
				if (RootObject != null && RootObject is APIParent.Customer)
				{
					customer = (APIParent.Customer)RootObject;
					addressDetail = (CustomerAddressDetail)customer.AddressDetails.Find(x => x.MasterCustomerId == this.MasterCustomerId &&
												x.SubCustomerId == this.SubCustomerId &&
												x.CustomerAddressId == this.CustomerAddressId);
				}
				else if (Details != null)
				{
					addressDetail = (CustomerAddressDetail)Details.Find(x => x.MasterCustomerId == this.MasterCustomerId &&
											x.SubCustomerId == this.SubCustomerId &&
											x.CustomerAddressId == this.CustomerAddressId);

				}

				if (addressDetail != null)
				{
					// Addresses of the BLANK type are never sent to the service.
					if (addressDetail.AddressTypeCode != "BLANK")
					{

						// Unless forced, an address whose lines, city, state, country, postal code
						// and detail company name all equal their loaded values returns null
						// without calling the service.
						if (!ForceValidate && !CanValidateAddress(addressDetail))
						{
							return null;
						}

						// validate listed addresses here.
						Response = CachedApplicationOrganization.GetCachedData(BusinessContext, BusinessContext.OrgId).DefaultCountryCode;
						// The user-defined path sends PostalCode as UserNeedInfo, CountryCode as
						// dbName and the service name from the CUS parameter
						// ADDR_VALIDATION_SERVICE_NAME. A new BusinessContext copying org, org
						// unit and user goes along with the current one.
						if (Settings.GetStringValue("ThirdPartyInterfaces", "UserDefinedAddressValidatorService", "Enabled").ToLower() == "true")
						{
							BusinessContext userDefinedBusinessContext = new BusinessContext();
							userDefinedBusinessContext.OrgId = BusinessContext.OrgId;
							userDefinedBusinessContext.OrgUnitId = BusinessContext.OrgUnitId;
							userDefinedBusinessContext.UserId = BusinessContext.UserId;

							AddressInput userDefinedInput = new AddressInput();
							userDefinedInput.Address1 = Address1;
							userDefinedInput.Address2 = Address2;
							userDefinedInput.Address3 = Address3;
							userDefinedInput.Address4 = Address4;
							userDefinedInput.City = City;
							userDefinedInput.State = State;
							userDefinedInput.PostalCode = PostalCode;
							userDefinedInput.CountryCode = CountryCode;
							userDefinedInput.CompanyName = addressDetail.CompanyName;
							userDefinedInput.UserNeedInfo = PostalCode;
							userDefinedInput.dbName = CountryCode;
							userDefinedInput.ServiceName = CachedApplicationParameter.GetParameterValue<string>("CUS", "ADDR_VALIDATION_SERVICE_NAME"); ;
							response = (ValidateAddressResponse)AddressValidationManager.ValidateAddress(BusinessContext, "UserDefinedPBBI", userDefinedInput, userDefinedBusinessContext);
							// Caching the response here lets the answer branch below and later
							// calls reuse it without calling the service again.
							_ValidatedAddressResponse = response;
						}
						else
						{
							BusinessContext businessContext = new BusinessContext();
							businessContext.OrgId = BusinessContext.OrgId;
							businessContext.OrgUnitId = BusinessContext.OrgUnitId;
							businessContext.UserId = BusinessContext.UserId;

							AddressInput input = new AddressInput();
							input.Address1 = Address1;
							input.Address2 = Address2;
							input.Address3 = Address3;
							input.Address4 = Address4;
							input.City = City;
							input.State = State;
							input.PostalCode = PostalCode;
							input.CountryCode = CountryCode;
							// Only this standard path carries BaseCountryCode; the user-defined
							// input does not.
							input.BaseCountryCode = Response;
							input.CompanyName = addressDetail.CompanyName;
							response = (ValidateAddressResponse)AddressValidationManager.ValidateAddress(BusinessContext, "PBBI", input, businessContext);
							_ValidatedAddressResponse = response;
						}
					}
				}
			}


			// get details if not found yet
			if (RootObject != null && RootObject is APIParent.Customer && addressDetail == null)
			{
				customer = (APIParent.Customer)RootObject;
				addressDetail = (CustomerAddressDetail)customer.AddressDetails.Find(x => x.MasterCustomerId == this.MasterCustomerId &&
					x.SubCustomerId == this.SubCustomerId &&
					x.CustomerAddressId == this.CustomerAddressId);
			}
			else if (Details != null && addressDetail == null)
			{
				addressDetail = (CustomerAddressDetail)Details.Find(x => x.MasterCustomerId == this.MasterCustomerId &&
										x.SubCustomerId == this.SubCustomerId &&
										x.CustomerAddressId == this.CustomerAddressId);
			}

			// Prefers the key of the validated question when that issue is present, else the
			// not-validated key. These are the two issues raised in the else branch below, so the
			// user's answer is read from whichever question was asked.
			key = IssueBase.GetIssueKey("ADDRESS_VALIDATED_ISSUE", this, "AddressValidated");
			if (!ValidationIssues.Contains(key))
			{
				key = IssueBase.GetIssueKey("ADDRESS_NOT_VALIDATED_ISSUE", this, "AddressNotValidated");
			}

			string usersSelection = "";
			// When this returns true, usersSelection holds the user's answer and it is applied
			// below. Otherwise the else branch calls the service if needed and raises the
			// question.
			if (ValidationIssues.HandleResponseRequiredIssue(key, ref usersSelection, new string[1] { "" }, new string[] { "" }))
			{
				if (usersSelection.ToLower() == "yes")
				{
					// Do whatever is needed to proceed with a validated address
					addressDetail.AddressStatusCode = "GOOD";
					// "yes" keeps the entered address lines but marks both the detail and the
					// address GOOD, so the two statuses agree; the current user and time are
					// stamped as the validator.
					AddressStatusCode = "GOOD";
					ValidatedBy = Global.App.Context.UserId;
					ValidatedOn = DateTime.Now;
				}
				else if (usersSelection.ToLower() == "no")
				{
					// Do whatever is needed to proceed with a non-validated address
					addressDetail.AddressStatusCode = "BAD";
					// "no" also keeps the entered lines and marks both records BAD with the same
					// user and time stamp.
					AddressStatusCode = "BAD";
					ValidatedBy = Global.App.Context.UserId;
					ValidatedOn = DateTime.Now;
				}
				else if (usersSelection.ToLower() == "none" && _ValidatedAddressResponse != null 
					|| _IsAddressValidationAutoRespond ==true && string.IsNullOrEmpty(response.Status) && string.IsNullOrEmpty(response.StatusCode))
				{
					// && binds tighter than ||, so this branch runs for "none" with a cached
					// response, or for auto-respond with an empty status and status code. The
					// entered lines, city, state, county and postal code are replaced by the
					// service's values, and ValidatedBy becomes the country's AddressInterface
					// name rather than a user id.
					addressDetail.AddressStatusCode = "GOOD";
					AddressStatusCode = "GOOD";
					PostalOverrideCode = "";
					Address1 = _ValidatedAddressResponse.AddressLine1;
					Address2 = _ValidatedAddressResponse.AddressLine2;
					Address3 = _ValidatedAddressResponse.AddressLine3;
					Address4 = _ValidatedAddressResponse.AddressLine4;
					City = _ValidatedAddressResponse.City;
					State = _ValidatedAddressResponse.StateProvince;
					County = _ValidatedAddressResponse.USA_County;
					PostalCode = _ValidatedAddressResponse.PostalCode;
					ValidatedBy = CachedApplicationCountry.GetCachedData(BusinessContext, CountryCode).AddressInterface;
					ValidatedOn = _ValidatedAddressResponse.ValidatedDate;
				}
				// Postal metadata is copied for every answer whenever a response is cached. Route,
				// district, FIPS number and DPV footnote are copied as is.
				if (_ValidatedAddressResponse != null)
				{
					// Always assign the carrier route and Cong. Dist.
					// the user will never be given the option to go back 
					// to the not validated address.
					PostalCarrierRoute = _ValidatedAddressResponse.USA_PostalCarrierRoute;
					CongressionalDistrict = _ValidatedAddressResponse.USA_CongressionalDistrict;
					FIPSCountyNumber = _ValidatedAddressResponse.USA_FIPSCountyNumber;
					if (!string.IsNullOrEmpty(_ValidatedAddressResponse.USA_DPV))
					{
						// DPV, CMRA, no-stat, vacant, RDI and barcode values become "" when the
						// response has none, so values from an earlier validation are cleared.
						DPVStatusCode = _ValidatedAddressResponse.USA_DPV;
					}
					else
					{
						DPVStatusCode = "";
					}
					DPVFootnoteCode = _ValidatedAddressResponse.USA_DPVFootnote;
					if (!string.IsNullOrEmpty(_ValidatedAddressResponse.USA_DPVCMRACode))
					{
						DPVCMRACode = _ValidatedAddressResponse.USA_DPVCMRACode;
					}
					else
					{
						DPVCMRACode = "";
					}
					if (!string.IsNullOrEmpty(_ValidatedAddressResponse.USA_DPV_NoStat))
					{
						DPVMailCanBeDeliveredFlag = _ValidatedAddressResponse.USA_DPV_NoStat;
					}
					else
					{
						DPVMailCanBeDeliveredFlag = "";
					}
					if (!string.IsNullOrEmpty(_ValidatedAddressResponse.USA_DPV_VACANT))
					{
						DPVVacantFlag = _ValidatedAddressResponse.USA_DPV_VACANT;
					}
					else
					{
						DPVVacantFlag = "";
					}
					if (!string.IsNullOrEmpty(_ValidatedAddressResponse.RDI))
					{
						RDICode = _ValidatedAddressResponse.RDI;
					}
					else
					{
						RDICode = "";
					}
					if (!string.IsNullOrEmpty(_ValidatedAddressResponse.PostalBarCode))
					{
						PostalDeliveryPoint = _ValidatedAddressResponse.PostalBarCode;
					}
					else
					{
						PostalDeliveryPoint = "";
					}
					// The postal error code is cleared after every answer.
					PostalErrorCode = "";
					if (_ValidatedAddressResponse != null)
					{
						Longitude = _ValidatedAddressResponse.Longitude;
						Latitude = _ValidatedAddressResponse.Latitude;

						// Only the first comma-separated value is used, and it replaces the
						// district copied above. For example "07,XYZ" sets CongressionalDistrict
						// to "07"; later positions are counted and ignored.
						string userNeededInfo = _ValidatedAddressResponse.UserNeededColumnValues;
						if (!String.IsNullOrWhiteSpace(userNeededInfo))
						{
							short f = 0;
							foreach (string s in userNeededInfo.Split(','))
							{
								f++;
								switch (f)
								{
									case 1:
										CongressionalDistrict = s;
										break;
								}
							}
						}
					}
				}
				if (issue != null && issue.Severity == IssueSeverityEnum.Information)
				{
					IsAddressValidated = true;
				}
			}
			else
			{
				// Question pass: no answer exists yet, so a non-BLANK address is validated if
				// needed and a response-required issue is raised.
				if (addressDetail != null && addressDetail.AddressTypeCode != "BLANK")
				{
					// validate listed addresses here. // if not IsAddressValidated would dup when called twice
					Response = CachedApplicationOrganization.GetCachedData(BusinessContext, BusinessContext.OrgId).DefaultCountryCode;
					// The user-defined validator is preferred when enabled. Either path calls the
					// service only when no response is cached, so repeated Validate calls do not
					// call the service again.
					if (Settings.GetStringValue("ThirdPartyInterfaces", "UserDefinedAddressValidatorService", "Enabled").ToLower() == "true"
						&& _ValidatedAddressResponse == null)
					{
						BusinessContext businessContext = new BusinessContext();
						businessContext.OrgId = BusinessContext.OrgId;
						businessContext.OrgUnitId = BusinessContext.OrgUnitId;
						businessContext.UserId = BusinessContext.UserId;

						AddressInput userDefinedInput = new AddressInput();
						userDefinedInput.Address1 = Address1;
						userDefinedInput.Address2 = Address2;
						userDefinedInput.Address3 = Address3;
						userDefinedInput.Address4 = Address4;
						userDefinedInput.City = City;
						userDefinedInput.State = State;
						userDefinedInput.PostalCode = PostalCode;
						userDefinedInput.CountryCode = CountryCode;
						userDefinedInput.CompanyName = addressDetail.CompanyName;
						userDefinedInput.UserNeedInfo = PostalCode;
						userDefinedInput.dbName = CountryCode;
						userDefinedInput.ServiceName = CachedApplicationParameter.GetParameterValue<string>("CUS", "ADDR_VALIDATION_SERVICE_NAME"); ;
						response = (ValidateAddressResponse)AddressValidationManager.ValidateAddress(BusinessContext, "UserDefinedPBBI", userDefinedInput, businessContext);
						_ValidatedAddressResponse = response;
					}
					else if (_ValidatedAddressResponse == null)
					{
						BusinessContext businessContext = new BusinessContext();
						businessContext.OrgId = BusinessContext.OrgId;
						businessContext.OrgUnitId = BusinessContext.OrgUnitId;
						businessContext.UserId = BusinessContext.UserId;
						AddressInput input = new AddressInput();
						input.Address1 = Address1;
						input.Address2 = Address2;
						input.Address3 = Address3;
						input.Address4 = Address4;
						input.City = City;
						input.State = State;
						input.PostalCode = PostalCode;
						input.CountryCode = CountryCode;
						input.BaseCountryCode = Response;
						input.CompanyName = addressDetail.CompanyName;
						response = (ValidateAddressResponse)AddressValidationManager.ValidateAddress(BusinessContext, "PBBI", input, businessContext);
						_ValidatedAddressResponse = response;
					}

					// The cached response is used whether it was just fetched or came from an
					// earlier call.
					response = _ValidatedAddressResponse;
					// Empty Status and StatusCode mean the address validated. The issue carries
					// two texts: the entered address and the address as the service would rewrite
					// it.
					if (string.IsNullOrEmpty(response.Status) && string.IsNullOrEmpty(response.StatusCode))
					{
						IssueBase passIssue = new IssueBase("ADDRESS_VALIDATED_ISSUE", this, "AddressValidated",
							new string[] { "No Errors. Continue?",
									"Address has been validated. " });
						List<string> passAdditionalData = new List<string>();
						// Rewrites the FormattedAddress property from the entered values and runs
						// UpdateAddressStatus before the text is read.
						BuildFormattedAddress();
						passAdditionalData.Add(FormattedAddress);

						/// Also provide a static version of what that address would look 
						/// like if it were validated, so that the user actually has a clue what will be done during an "OK"
						/// We still need to actually do the validation as well. That is done on response
						string validatedStaticAddress = BuildFormattedAddressResponse(response);
						// Built from the response without touching any property, so nothing is
						// overwritten before the user answers.
						passAdditionalData.Add(validatedStaticAddress);

						passIssue.SetAdditionalInfoValue<List<string>>("AdditionalDataAsCollection", passAdditionalData);
						ValidationIssues.Assert(true, passIssue);
					}
					else
					{
						// A failed address raises the question only when the detail's address
						// country has an address interface. The service's StatusDescription leads
						// the message, e.g. "Street not found" becomes "Street not found.
						// Continue?"; only the entered address is attached.
						if (AddressInterfaceCheck(addressDetail.Address.CountryCode))
						{
							IssueBase passIssue = new IssueBase("ADDRESS_NOT_VALIDATED_ISSUE", this, "AddressNotValidated",
							new string[] { response.StatusDescription + ". Continue?",
									"Address cannot be validated. " });
							List<string> passAdditionalData = new List<string>();
							// for user to see actual unvalidated address as is
							BuildFormattedAddress();
							passAdditionalData.Add(FormattedAddress);

							passIssue.SetAdditionalInfoValue<List<string>>("AdditionalDataAsCollection", passAdditionalData);
							ValidationIssues.Assert(true, passIssue);
						}
					}
				}
			}

			_logger.Debug("End method: ValidateAddress");
			// Returns null on the early exits. In the answer branch it is non-null only when the
			// service was called during this same call; in the question branch it is the cached
			// response.
			return response;
		}

		/// <summary>
		/// Does the geocoding part of an address record 
		/// </summary>
		/// <returns></returns>
		public override GeoCodeAddressResponse GeoCodeAdddress()
		{
			_logger.Debug("Start method: GeoCodeAdddress");
			CustomerAddressDetail addressDetail = null;
			APIParent.Customer customer = null;
			GeoCodeAddressResponse response = null;

			// The detail is looked up only under a Customer root. Without one, nothing is geocoded
			// and null is returned.
			if (RootObject != null && RootObject is APIParent.Customer)
			{
				customer = (APIParent.Customer)RootObject;
				addressDetail = (CustomerAddressDetail)customer.AddressDetails.Find(x => x.MasterCustomerId == this.MasterCustomerId &&
					x.SubCustomerId == this.SubCustomerId &&
					x.CustomerAddressId == this.CustomerAddressId);
			}

			// BLANK address types are never geocoded.
			if (addressDetail != null && addressDetail.AddressTypeCode != "BLANK")
			{
				// validate listed addresses here.
				BusinessContext businessContext = new BusinessContext();
				businessContext.OrgId = BusinessContext.OrgId;
				businessContext.OrgUnitId = BusinessContext.OrgUnitId;
				businessContext.UserId = BusinessContext.UserId;

				// The geocoding input carries lines, city, state, postal code and company name,
				// but no country code.
				AddressInput input = new AddressInput();
				input.Address1 = Address1;
				input.Address2 = Address2;
				input.Address3 = Address3;
				input.Address4 = Address4;
				input.City = City;
				input.State = State;
				input.PostalCode = PostalCode;
				input.CompanyName = addressDetail.CompanyName;
				// The "Geocoding" service is called through the same manager as validation, and
				// its result is cast to GeoCodeAddressResponse.
				response = (GeoCodeAddressResponse)AddressValidationManager.ValidateAddress(BusinessContext, "Geocoding", input, businessContext);
				// Only a response with empty Status and StatusCode sets coordinates. A null or
				// failed response stores 0 and 0, so zero coordinates mean the address was not
				// geocoded.
				if (response != null && string.IsNullOrEmpty(response.Status) && string.IsNullOrEmpty(response.StatusCode))
				{
					this.Latitude = (decimal)response.Latitude;
					this.Longitude = (decimal)response.Longitude;
				}
				else
				{
					this.Latitude = 0;
					this.Longitude = 0;
				}
			}
			_logger.Debug("End method: GeoCodeAdddress");
			return response;
		}

		/// <summary>
		/// Determines if an Address can be validated
		/// </summary>
		/// <param name="oAddressDetail"></param>
		/// <returns></returns>
		private bool CanValidateAddress(APIParent.CustomerAddressDetail oAddressDetail)
		{
			// A null original value becomes "". The comparison below is ordinal and
			// case-sensitive, so "Main St" versus "MAIN ST" counts as changed, and a null current
			// value against a "" original also counts as changed.
			string orgAdd1 = get_GetOriginalPropertyValue("Address1") == null ? string.Empty : get_GetOriginalPropertyValue("Address1").ToString();
			string orgAdd2 = get_GetOriginalPropertyValue("Address2") == null ? string.Empty : get_GetOriginalPropertyValue("Address2").ToString();
			string orgAdd3 = get_GetOriginalPropertyValue("Address3") == null ? string.Empty : get_GetOriginalPropertyValue("Address3").ToString();
			string orgAdd4 = get_GetOriginalPropertyValue("Address4") == null ? string.Empty : get_GetOriginalPropertyValue("Address4").ToString();
			string orgCity = get_GetOriginalPropertyValue("City") == null ? string.Empty : get_GetOriginalPropertyValue("City").ToString();
			string orgState = get_GetOriginalPropertyValue("State") == null ? string.Empty : get_GetOriginalPropertyValue("State").ToString();
			string orgCountryCode = get_GetOriginalPropertyValue("CountryCode") == null ? string.Empty : get_GetOriginalPropertyValue("CountryCode").ToString();
			string orgPostalCOde = get_GetOriginalPropertyValue("PostalCode") == null ? string.Empty : get_GetOriginalPropertyValue("PostalCode").ToString();
			// The company name lives on the detail, so its original value is read from the detail,
			// not from this address.
			string orgCompanyName = oAddressDetail.get_GetOriginalPropertyValue("CompanyName") == null ? string.Empty : oAddressDetail.get_GetOriginalPropertyValue("CompanyName").ToString();

			// True when any of the nine values differs from what was loaded. County is not
			// compared, so a county-only change does not call the service again.
			return !(orgAdd1.Equals(this.Address1) &&
					orgAdd2.Equals(this.Address2) &&
					orgAdd3.Equals(this.Address3) &&
					orgAdd4.Equals(this.Address4) &&
					orgCity.Equals(this.City) &&
					orgState.Equals(this.State) &&
					orgCountryCode.Equals(this.CountryCode) &&
					orgPostalCOde.Equals(this.PostalCode) &&
					orgCompanyName.Equals(oAddressDetail.CompanyName));
		}
		/// <summary>
		/// This method builds the FormattedAddress based on CustomerAddressStructure
		/// </summary>
		protected override void BuildFormattedAddress()
		{
			_logger.Debug("Start method: BuildFormattedAddress");

			string sLineNumber = string.Empty;
			string sAddressLine = string.Empty;
			string sFormattedAddress = string.Empty;
			int i = 0;
			string PreviousDelimiter = string.Empty;
			DataView dv = null;
			List<CachedCustomerAddressStructure> addressStructureList = null;

			string orgCountryCode = string.Empty;

			try
			{
				orgCountryCode = CachedApplicationOrganization.GetCachedData(BusinessContext, BusinessContext.OrgId).DefaultCountryCode;

				// Structure rows for the address's country. If none are cached, the object's own
				// CustomerAddressStructures are converted; there is no "[ALL]" fallback as in
				// ImposeRequiredAndMaxLength.
				var addressStructures = CachedCustomerAddressStructure.GetCachedData(BusinessContext, CountryCode);

				if (addressStructures == null || addressStructures.Count == 0)
				{
					addressStructureList = ConvertCustomerAddressStructures(CustomerAddressStructures);

					// Sorts the list in place by LineNumber. List.Sort is not stable, so rows that
					// share a line number can come out in any order.
					addressStructureList.Sort(delegate (CachedCustomerAddressStructure x, CachedCustomerAddressStructure y)
					{
						return x.LineNumber.CompareTo(y.LineNumber);
					});

					sLineNumber = "";
					sAddressLine = "";
				}
				else
				{
					addressStructureList = addressStructures;

					addressStructureList.Sort(delegate (CachedCustomerAddressStructure x, CachedCustomerAddressStructure y)
					{
						return x.LineNumber.CompareTo(y.LineNumber);
					});

					sLineNumber = "";
					sAddressLine = "";
				}

				// Rows with LabelFlag false are skipped. When a labelled row starts a new line
				// number, the text gathered so far is added as a new line, unless it is blank.
				for (i = 0; i <= addressStructureList.Count - 1; i++)
				{
					CachedCustomerAddressStructure row = addressStructureList[i];

					if ((bool)row.LabelFlag)
					{
						if (!string.IsNullOrEmpty(sLineNumber) && sLineNumber != row.LineNumber.ToString())
						{
							if (!string.IsNullOrEmpty(sAddressLine.TrimEnd()))
							{
								if (string.IsNullOrEmpty(sFormattedAddress))
								{
									sFormattedAddress += sAddressLine;
								}
								else
								{
									sFormattedAddress += Environment.NewLine + sAddressLine;
								}
								// Trims the most recent delimiter from the end. For a delimiter of
								// ", ", "Springfield, " becomes "Springfield". With an empty
								// delimiter, StringRight returns "" and StringLeft returns the
								// text unchanged.
								if (StringRight(sFormattedAddress, (PreviousDelimiter.Length)) == (PreviousDelimiter))
								{
									sFormattedAddress = StringLeft(sFormattedAddress, sFormattedAddress.Length - PreviousDelimiter.Length);
								}
							}
							sAddressLine = "";
						}

						PropertyInfo myPropertyInfo = null;
						bool blnFoundFlag = false;
						// A structure row maps to the first string property with the same column
						// name. Rows for non-string or unknown columns add no text and no
						// delimiter.
						foreach (PropertyInfo Item in base.Schema.ValueProperties)
						{
							if (Item is StringValuePropertyInfo)
							{
								if (((StringValuePropertyInfo)Item).ColumnName == (row.FieldName))
								{
									blnFoundFlag = true;
									myPropertyInfo = Item;
									break;
								}
							}
						}
						if (blnFoundFlag)
						{
							// The country code is printed only for foreign addresses. With an org
							// default of "USA", a "CAN" address shows "CAN" and a "USA" address
							// shows nothing.
							if (row.FieldName == "COUNTRY_CODE")
							{
								if (orgCountryCode != CountryCode)
								{
									sAddressLine += CountryCode;
								}
							}
							else
							{
								sAddressLine = sAddressLine + GetPropertyValue(myPropertyInfo.Name);
							}

							// The delimiter follows any non-blank property value, so a domestic
							// country code still adds its delimiter even though no code text was
							// added.
							if (!string.IsNullOrEmpty(GetPropertyValue(myPropertyInfo.Name).ToString().Trim()))
							{
								sAddressLine += row.Delimiter;
								if (!string.IsNullOrEmpty(row.Delimiter))
								{
									// Only a non-empty delimiter is remembered, so the trim uses
									// the last real delimiter seen on any line.
									PreviousDelimiter = row.Delimiter;
								}
							}
						}

						// Starts empty, so the first labelled row never adds a line; the new-line
						// check compares against the last labelled row.
						sLineNumber = row.LineNumber.ToString();
					}
				}

				// Both trims run before the final pending line is added, so they act only on lines
				// already added; up to two trailing delimiters are removed.
				if (StringRight(sFormattedAddress, (PreviousDelimiter.Length)) == (PreviousDelimiter))
				{
					sFormattedAddress = StringLeft(sFormattedAddress, sFormattedAddress.Length - PreviousDelimiter.Length);
				}
				if (StringRight(sFormattedAddress, (PreviousDelimiter.Length)) == (PreviousDelimiter))
				{
					sFormattedAddress = StringLeft(sFormattedAddress, sFormattedAddress.Length - PreviousDelimiter.Length);
				}
				// The last pending line is added here, after the trims.
				if (!string.IsNullOrEmpty(sAddressLine.TrimEnd()))
				{
					if (string.IsNullOrEmpty(sFormattedAddress))
					{
						sFormattedAddress += sAddressLine;
					}
					else
					{
						sFormattedAddress += Environment.NewLine + sAddressLine;
					}
				}

				((PropertyInfoList)this.Schema)["FormattedAddress"].IsReadOnly.OnInsert = false;
				// The property is read-only on insert, so the flag is lifted only around this
				// assignment and then restored.
				this.FormattedAddress = sFormattedAddress;
				((PropertyInfoList)this.Schema)["FormattedAddress"].IsReadOnly.OnInsert = true;
			}
			catch (Exception ex)
			{
				// Any failure is rethrown as a plain Exception carrying only the original message.
				throw new Exception(ex.Message);
			}
			finally
			{
				if (dv != null)
				{
					dv.Dispose();
					dv = null;
				}
				addressStructureList = null;

				// This runs in finally, so an Updated address whose detail was read BAD is reset to
				// GOOD even when formatting throws.
				UpdateAddressStatus();

				_logger.Debug("End method: BuildFormattedAddress");
			}

		}

		/// <summary>
		/// This method builds the FormattedAddress based on CustomerAddressStructure
		/// </summary>
		protected string BuildFormattedAddressResponse(ValidateAddressResponse oAddressResponse)
		{
			_logger.Debug("Start method: BuildFormattedAddress");

			string sLineNumber = string.Empty;
			string sAddressLine = string.Empty;
			string sFormattedAddress = string.Empty;
			int i = 0;
			string PreviousDelimiter = string.Empty;
			List<CachedCustomerAddressStructure> addressStructureList = null;

			string orgCountryCode = string.Empty;

			try
			{
				orgCountryCode = CachedApplicationOrganization.GetCachedData(BusinessContext, BusinessContext.OrgId).DefaultCountryCode;

				// Same walk as BuildFormattedAddress, but the values come from the service
				// response. COUNTRY_CODE prints response.Country, and columns without a branch
				// below (such as county) add no text.
				var addressStructures = CachedCustomerAddressStructure.GetCachedData(BusinessContext, CountryCode);
				if (addressStructures == null || addressStructures.Count == 0)
				{
					addressStructureList = ConvertCustomerAddressStructures(CustomerAddressStructures);

					addressStructureList.Sort(delegate (CachedCustomerAddressStructure x, CachedCustomerAddressStructure y)
					{
						return x.LineNumber.CompareTo(y.LineNumber);
					});

					sLineNumber = "";
					sAddressLine = "";
				}
				else
				{
					addressStructureList = addressStructures;

					addressStructureList.Sort(delegate (CachedCustomerAddressStructure x, CachedCustomerAddressStructure y)

					{

						return x.LineNumber.CompareTo(y.LineNumber);

					});

					sLineNumber = "";
					sAddressLine = "";
				}

				for (i = 0; i <= addressStructureList.Count - 1; i++)
				{
					CachedCustomerAddressStructure row = addressStructureList[i];

					if ((bool)row.LabelFlag)
					{
						if (!string.IsNullOrEmpty(sLineNumber) && sLineNumber != row.LineNumber.ToString())
						{
							if (!string.IsNullOrEmpty(sAddressLine.TrimEnd()))
							{
								if (string.IsNullOrEmpty(sFormattedAddress))
								{
									sFormattedAddress += sAddressLine;
								}
								else
								{
									sFormattedAddress += Environment.NewLine + sAddressLine;
								}
								if (StringRight(sFormattedAddress, (PreviousDelimiter.Length)) == (PreviousDelimiter))
								{
									sFormattedAddress = StringLeft(sFormattedAddress, sFormattedAddress.Length - PreviousDelimiter.Length);
								}
							}
							sAddressLine = "";
						}

						PropertyInfo myPropertyInfo = null;
						bool blnFoundFlag = false;
						foreach (PropertyInfo Item in base.Schema.ValueProperties)
						{
							if (Item is StringValuePropertyInfo)
							{
								if (((StringValuePropertyInfo)Item).ColumnName == (row.FieldName))
								{
									blnFoundFlag = true;
									myPropertyInfo = Item;
									break;
								}
							}
						}
						if (blnFoundFlag)
						{
							if (row.FieldName == "COUNTRY_CODE")
							{
								if (orgCountryCode != CountryCode)
								{
									sAddressLine += oAddressResponse.Country;
								}
							}
							else if (row.FieldName == "ADDRESS_1")
							{
								sAddressLine += oAddressResponse.AddressLine1;
							}
							else if (row.FieldName == "ADDRESS_2")
							{
								sAddressLine += oAddressResponse.AddressLine2;
							}
							else if (row.FieldName == "ADDRESS_3")
							{
								sAddressLine += oAddressResponse.AddressLine3;
							}
							else if (row.FieldName == "ADDRESS_4")
							{
								sAddressLine += oAddressResponse.AddressLine4;
							}
							else if (row.FieldName == "CITY")
							{
								sAddressLine += oAddressResponse.City;
							}
							else if (row.FieldName == "STATE")
							{
								sAddressLine += oAddressResponse.StateProvince;
							}
							else if (row.FieldName == "POSTAL_CODE")
							{
								sAddressLine += oAddressResponse.PostalCode;
							}

							// The delimiter decision looks at the entered property value, not the
							// response value. If the entered Address2 is empty but the response
							// has "Suite 4", no delimiter follows it.
							if (!string.IsNullOrEmpty(GetPropertyValue(myPropertyInfo.Name).ToString().Trim()))
							{
								sAddressLine += row.Delimiter;
								if (!string.IsNullOrEmpty(row.Delimiter))
								{
									PreviousDelimiter = row.Delimiter;
								}
							}
						}

						sLineNumber = row.LineNumber.ToString();
					}
				}

				if (StringRight(sFormattedAddress, (PreviousDelimiter.Length)) == (PreviousDelimiter))
				{
					sFormattedAddress = StringLeft(sFormattedAddress, sFormattedAddress.Length - PreviousDelimiter.Length);
				}
				if (StringRight(sFormattedAddress, (PreviousDelimiter.Length)) == (PreviousDelimiter))
				{
					sFormattedAddress = StringLeft(sFormattedAddress, sFormattedAddress.Length - PreviousDelimiter.Length);
				}
				if (!string.IsNullOrEmpty(sAddressLine.TrimEnd()))
				{
					if (string.IsNullOrEmpty(sFormattedAddress))
					{
						sFormattedAddress += sAddressLine;
					}
					else
					{
						sFormattedAddress += Environment.NewLine + sAddressLine;
					}
				}
			}
			catch (Exception ex)
			{
				throw new Exception(ex.Message);
			}
			// Returns the text only; unlike BuildFormattedAddress, it sets no property and runs no
			// status update.
			return sFormattedAddress;
		}

		private void BuildFormattedCityStatePostal()
		{
			_logger.Debug("Start method: BuildFormattedCityStatePostal");

			((PropertyInfoList)this.Schema)["FormattedCityStatePostal"].IsReadOnly.OnInsert = false;
			// Only the city, state and postal code rows go into this text.
			this.FormattedCityStatePostal = GetFormattedCityStatePostal(new string[] { "CITY", "STATE", "POSTAL_CODE" });
			((PropertyInfoList)this.Schema)["FormattedCityStatePostal"].IsReadOnly.OnInsert = true;

			_logger.Debug("End method: BuildFormattedCityStatePostal");
			return;
		}

		/// <summary>
		/// This method builds the FormattedAddress based on CustomerAddressStructure
		/// </summary>
		private string GetFormattedCityStatePostal(string[] Fields)
		{
			_logger.Debug("Start method: GetFormattedCityStatePostal");

			string sLineNumber = string.Empty;
			string sAddressLine = string.Empty;
			string sFormattedAddress = string.Empty;
			int i = 0;
			string PreviousDelimiter = string.Empty;
			DataView dv = null;
			List<CachedCustomerAddressStructure> addressStructureList = null;
			string orgCountryCode = string.Empty;

			try
			{
				orgCountryCode = CachedApplicationOrganization.GetCachedData(BusinessContext, BusinessContext.OrgId).DefaultCountryCode;
				var addressStructures = CachedCustomerAddressStructure.GetCachedData(BusinessContext, CountryCode);
				if (addressStructures == null || addressStructures.Count == 0)
				{
					addressStructureList = ConvertCustomerAddressStructures(CustomerAddressStructures);

					addressStructureList.Sort(delegate (CachedCustomerAddressStructure x, CachedCustomerAddressStructure y)
					{
						return x.LineNumber.CompareTo(y.LineNumber);
					});
					sLineNumber = "";
					sAddressLine = "";
				}
				else
				{
					addressStructureList = addressStructures;
					addressStructureList.Sort(delegate (CachedCustomerAddressStructure x, CachedCustomerAddressStructure y)
					{
						return x.LineNumber.CompareTo(y.LineNumber);
					});
					sLineNumber = "";
					sAddressLine = "";

				}

				for (i = 0; i <= addressStructureList.Count - 1; i++)
				{
					CachedCustomerAddressStructure row = addressStructureList[i];

					// A row is used only when its field name is in Fields and its LabelFlag is
					// set; all other rows add nothing.
					if (TIMSS.Common.Utilities.StringInArr(row.FieldName, Fields) && (bool)row.LabelFlag)
					{
						if (!string.IsNullOrEmpty(sLineNumber) && sLineNumber != row.LineNumber.ToString())
						{
							if (!string.IsNullOrEmpty(sAddressLine.TrimEnd()))
							{
								if (string.IsNullOrEmpty(sFormattedAddress))
								{
									sFormattedAddress += sAddressLine;
								}
								else
								{
									sFormattedAddress += Environment.NewLine + sAddressLine;
								}
								if (StringRight(sFormattedAddress, (PreviousDelimiter.Length)) == (PreviousDelimiter))
								{
									sFormattedAddress = StringLeft(sFormattedAddress, sFormattedAddress.Length - PreviousDelimiter.Length);
								}
							}
							sAddressLine = "";
						}

						PropertyInfo myPropertyInfo = null;
						bool blnFoundFlag = false;

						foreach (PropertyInfo Item in base.Schema.ValueProperties)
						{
							if (Item is StringValuePropertyInfo)
							{
								if (((StringValuePropertyInfo)Item).ColumnName == (row.FieldName))
								{
									blnFoundFlag = true;
									myPropertyInfo = Item;
									break;
								}
							}
						}
						if (blnFoundFlag)
						{
							if (row.FieldName == "COUNTRY_CODE")
							{
								if (orgCountryCode != CountryCode)
								{
									sAddressLine += CountryCode;
								}
							}
							else
							{
								sAddressLine = sAddressLine + GetPropertyValue(myPropertyInfo.Name);
							}
							if (!string.IsNullOrEmpty(GetPropertyValue(myPropertyInfo.Name).ToString().Trim()))
							{
								sAddressLine += row.Delimiter;
								if (!string.IsNullOrEmpty(row.Delimiter))
								{
									PreviousDelimiter = row.Delimiter;
								}
							}
						}
					}

					// Runs for skipped rows too. A new line therefore starts only when a selected
					// row's line number differs from the row just before it, whether or not that
					// row was selected.
					sLineNumber = row.LineNumber.ToString();
				}

				if (StringRight(sFormattedAddress, (PreviousDelimiter.Length)) == (PreviousDelimiter))
				{
					sFormattedAddress = StringLeft(sFormattedAddress, sFormattedAddress.Length - PreviousDelimiter.Length);
				}
				if (StringRight(sFormattedAddress, (PreviousDelimiter.Length)) == (PreviousDelimiter))
				{
					sFormattedAddress = StringLeft(sFormattedAddress, sFormattedAddress.Length - PreviousDelimiter.Length);
				}
				if (!string.IsNullOrEmpty(sAddressLine.TrimEnd()))
				{
					if (string.IsNullOrEmpty(sFormattedAddress))
					{
						sFormattedAddress += sAddressLine;
					}
					else
					{
						sFormattedAddress += Environment.NewLine + sAddressLine;
					}
				}

				// Returned from inside try; the finally block still runs its cleanup and logging
				// first.
				return sFormattedAddress;
			}
			catch (Exception ex)
			{
				throw new Exception(ex.Message);
			}
			finally
			{
				if (dv != null)
				{
					dv.Dispose();
					dv = null;
				}
				addressStructureList = null;

				_logger.Debug("End method: GetFormattedCityStatePostal");
			}
		}

		/// <summary>
		/// Gets the formatted CityStateAndCountry
		/// </summary>
		/// <returns></returns>
		public override string GetFormattedCityStateAndCountry()
		{
			_logger.Debug("Start/Stop method: GetFormattedCityStateAndCountry");

			// Country code text appears only when it differs from the org default. COUNTRY_DESCR
			// adds text only if the schema has a string property for that column.
			return GetFormattedCityStatePostal(new string[] { "CITY", "STATE", "COUNTRY_CODE", "COUNTRY_DESCR" });
		}

		private void UpdateAddressStatus()
		{
			_logger.Debug("Start method: UpdateAddressStatus");

			// Only modified records are touched. Added and unchanged records keep whatever status
			// their detail has.
			if (this.ObjectState == NEnums.BusinessObjectState.Modified)
			{
				CustomerAddressDetail addressDetail = GetAddressDetail();

				// Only a BAD the detail was read with is reset; a BAD set in this pass, such as the
				// user's "no" to the address question, is kept.
				if (addressDetail != null && addressDetail.AddressStatusCode == "BAD" && !addressDetail.get_IsPropertyValueChanged("AddressStatusCode"))
				{
					addressDetail.AddressStatusCode = "GOOD";
				}
			}

			_logger.Debug("End method: UpdateAddressStatus");
		}

		public bool AddressInterfaceCheck(string CountryCode)
		{
			_logger.Debug("Start method: AddressInterfaceCheck");

			// A country missing from the cache counts as having an interface and returns true. A
			// blank interface, or "NONE" in any case (for example "none"), returns false.
			if (CachedApplicationCountry.GetCachedData(BusinessContext, CountryCode) != null)
			{
				if (string.IsNullOrEmpty(CachedApplicationCountry.GetCachedData(BusinessContext, CountryCode).AddressInterface) || string.Equals(CachedApplicationCountry.GetCachedData(BusinessContext, CountryCode).AddressInterface.ToUpper(), "NONE"))
				{
					_logger.Debug("End method: AddressInterfaceCheck");
					return false;
				}
				else
				{
					_logger.Debug("End method: AddressInterfaceCheck");
					return true;
				}
			}
			_logger.Debug("End method: AddressInterfaceCheck");
			return true;
		}

		private CustomerAddressDetail GetAddressDetail()
		{
			_logger.Debug("Start method: GetAddressDetail");

			CustomerAddressDetail addressDetail = null;

			// The container's parent detail is preferred, then a search of Details by master id,
			// sub id and address id. The result is null when neither finds a match.
			if (this.Container.ParentObject != null && this.Container.ParentObject is CustomerAddressDetail)
			{
				addressDetail = (CustomerAddressDetail)this.Container.ParentObject;
			}

			if (addressDetail == null)
			{
				// similair code appears in   ValidateAddress()
				if (this.Details.Expand().Count > 0)
				{
					addressDetail = (CustomerAddressDetail)this.Details.Find(x => x.MasterCustomerId == this.MasterCustomerId &&
											   x.SubCustomerId == this.SubCustomerId &&
											   x.CustomerAddressId == this.CustomerAddressId);
				}
			}

			_logger.Debug("End method: GetAddressDetail");

			return addressDetail;
		}

		private void ImposeRequiredAndMaxLength()
		{
			_logger.Debug("Start method: ImposeRequiredAndMaxLength");

			//any of the attributes which need to be required for a specific country should be done here. 
			var poDataSet =
				CachedCustomerAddressStructure.GetCachedData(BusinessContext, CountryCode);
			// No rows for the country falls back to the "[ALL]" rows; if those are missing too,
			// nothing changes.
			if (poDataSet == null || poDataSet.Count == 0)
			{
				poDataSet = CachedCustomerAddressStructure.GetCachedData(BusinessContext, "[ALL]");
			}
			if (poDataSet != null)
			{
				foreach (CachedCustomerAddressStructure poRow in poDataSet)
				{
					PropertyInfo myPropertyInfo = null;
					bool blnFoundFlag = false;
					foreach (PropertyInfo Item in base.Schema.ValueProperties)
					{
						if (Item is StringValuePropertyInfo)
						{
							if (((StringValuePropertyInfo)Item).ColumnName == (poRow.FieldName))
							{
								blnFoundFlag = true;
								myPropertyInfo = Item;
								break;
							}
						}
					}
					// Country code is never made required or length-limited here. Every other
					// mapped column takes the row's RequiredFlag and MaxLength.
					if (blnFoundFlag && ((StringValuePropertyInfo)myPropertyInfo).ColumnName != "COUNTRY_CODE")
					{
						set_Required(myPropertyInfo.Name, poRow.RequiredFlag);
						((StringValuePropertyInfo)myPropertyInfo).MaxLength = poRow.MaxLength;
					}
				}
			}
			_logger.Debug("End method: ImposeRequiredAndMaxLength");
		}

		private void UpdateRequiredPropertyForBlankAddressType(CustomerAddressDetail oAddressDetail)
		{
			_logger.Debug("Start method: UpdateRequiredPropertyForBlankAddressType");

			// Without a detail, required flags are left as they are.
			if (oAddressDetail != null)
			{
				if (oAddressDetail.AddressTypeCode == "BLANK")
				{
					if (!string.IsNullOrEmpty(CountryCode))
					{
						var poDataSet =
							CachedCustomerAddressStructure.GetCachedData(BusinessContext, CountryCode);

						// For a BLANK type, a missing structure list is treated as empty and no
						// "[ALL]" fallback is tried, so nothing is cleared for a country without
						// rows.
						foreach (CachedCustomerAddressStructure poRow in poDataSet ?? new List<CachedCustomerAddressStructure>())
						{
							PropertyInfo myPropertyInfo = null;
							bool blnFoundFlag = false;
							foreach (PropertyInfo Item in base.Schema.ValueProperties)
							{
								if (Item is StringValuePropertyInfo)
								{
									if (((StringValuePropertyInfo)Item).ColumnName == (poRow.FieldName))
									{
										blnFoundFlag = true;
										myPropertyInfo = Item;
										break;
									}
								}
							}
							if (blnFoundFlag && ((StringValuePropertyInfo)myPropertyInfo).ColumnName != "COUNTRY_CODE")
							{
								// Only flags that are currently set are cleared; country code
								// keeps its flag.
								if (get_Required(myPropertyInfo.Name))
								{
									set_Required(myPropertyInfo.Name, false);
								}
							}
						}
					}
				}
				else
				{
					// Non-BLANK types get the country rules again only when
					// CanAddressFieldsBeMarkedRequired allows it.
					if (CanAddressFieldsBeMarkedRequired)
					{
						ImposeRequiredAndMaxLength();
					}
				}
			}
			_logger.Debug("End method: UpdateRequiredPropertyForBlankAddressType");
		}

		private bool IsCountryCodeValid(string Value)
		{
			bool flag = true;
			// Looks up the CountryCode property rather than the parameter; its caller passes that
			// same value.
			CachedApplicationCountry BillingCountry = CachedApplicationCountry.GetCachedData(BusinessContext, CountryCode);

			// An inactive country throws, so this method returns true whenever it returns at all.
			if (!BillingCountry.ActiveFlag)
			{
				flag = false;
				throw new ApplicationException("Country Is InActive");
			}

			return flag;
		}

		public override bool IsCityValid()
		{
			_logger.Debug("Start method: IsCityValid");

			ApplicationPostalCodes filteredBillingPostalCodes = null;

			// Exact upper-case match without trimming, so any country other than "USA" is always
			// valid.
			if (CountryCode.ToUpper() != "USA")
			{
				_logger.Debug("End method: IsCityValid");
				return true;
			}

			// Countries with postal code validation switched off accept any city.
			if (CachedApplicationCountry.GetCachedData(BusinessContext, CountryCode).ValidatePostalCodeFlag == false)
			{
				_logger.Debug("End method: IsCityValid");
				return true;
			}

			filteredBillingPostalCodes = (ApplicationPostalCodes)GetCollection(NEnums.NamespaceEnum.ApplicationInfo, "ApplicationPostalCodes");
			filteredBillingPostalCodes.Filter.Add("City", City);

			_logger.Debug("End method: IsCityValid");

			// The city is valid when the postal code collection filtered on it has at least one
			// entry.
			return filteredBillingPostalCodes.Expand().Count > 0;
		}

		/// <summary>
		/// Method to validate if a Postal Code is valid for a country
		/// </summary>
		/// <returns></returns>
		public override bool IsPostalCodeValid()
		{
			_logger.Debug("Start method: IsPostalCodeValid");

			ApplicationPostalCodes filteredBillingPostalCodes = null;

			if (CountryCode.ToUpper() != "USA")
			{
				_logger.Debug("End method: IsPostalCodeValid");
				return true;
			}

			// Codes shorter than six characters must be all digits. A failing code such as "12AB"
			// is also cleared here before false is returned.
			if (this.PostalCode.Length < 6)
			{
				if (!Regex.IsMatch(PostalCode, @"^\d{1,9}$"))
				{
					PostalCode = "";
					_logger.Debug("End method: IsPostalCodeValid");
					return false;

				}
			}
			// Codes under five characters fail even when they are digits, e.g. "1234". This runs
			// before the country flag check, so it applies even when postal code validation is
			// off.
			if (this.PostalCode.Length < 5)
			{
				_logger.Debug("End method: IsPostalCodeValid");
				return false;
			}

			if (CachedApplicationCountry.GetCachedData(BusinessContext, CountryCode).ValidatePostalCodeFlag == false)
			{
				_logger.Debug("End method: IsPostalCodeValid");
				return true;
			}

			filteredBillingPostalCodes = (ApplicationPostalCodes)GetCollection(NEnums.NamespaceEnum.ApplicationInfo, "ApplicationPostalCodes");
			// A ZIP+4 code is matched on its first five digits only when the hyphen is at index 5:
			// "12345-6789" looks up "12345", while "1234-56789" is looked up whole.
			filteredBillingPostalCodes.Filter.Add("PostalCode", (PostalCode.Contains("-") && PostalCode.IndexOf("-") == 5) ? PostalCode.Substring(0, 5) : PostalCode);
			filteredBillingPostalCodes.Fill();
			_logger.Debug("End method: IsPostalCodeValid");

			return filteredBillingPostalCodes.Expand().Count > 0;
		}

		#region String Methods

		/// <summary>
		/// returns the right x number of characters from a string
		/// </summary>
		/// <param name="original">string being modified</param>
		/// <param name="numberCharacters">number of characters to return</param>
		/// <returns>returns x number of characters from the right side of a string</returns>
		public static string StringRight(string original, int numberCharacters)
		{
			// Asking for more characters than the string has returns the whole string, and asking
			// for 0 returns "".
			return (original.Substring((numberCharacters > original.Length) ? 0 : (original.Length - numberCharacters)));
		}

		/// <summary>
		/// returns the left x number of characters from a string
		/// </summary>
		/// <param name="original">string being modified</param>
		/// <param name="numberCharacters">number of characters to return</param>
		/// <returns>returns x number of characters from the left side of a string</returns>
		public static string StringLeft(string original, int numberCharacters)
		{
			// Returns "" for null or empty input or a count below 1, and caps the count at the
			// string length, so StringLeft("abc", 5) returns "abc".
			if (string.IsNullOrEmpty(original) || numberCharacters < 1) return string.Empty;
			return (original.Substring(0, Math.Min(numberCharacters, original.Length)));
		}

		#endregion

		/// <summary>
		/// Converts the List of CustomerAddressStructures To Cached Version 
		/// </summary>
		/// <param name="List"></param>
		private List<CachedCustomerAddressStructure> ConvertCustomerAddressStructures(CustomerAddressStructures List)
		{
			List<CachedCustomerAddressStructure> cacheList = new List<CachedCustomerAddressStructure>();
			foreach (CustomerAddressStructure row in List)
			{
				// Each row's cached entry is looked up by the row's own country and field name,
				// using the collection's BusinessContext. Order follows the collection; callers
				// sort afterwards.
				cacheList.Add(CachedCustomerAddressStructure.GetCachedData(List.BusinessContext, row.CountryCode, row.FieldName));
			}
			return cacheList;
		}

		#endregion Properties and Member Functions
		
	}
}
