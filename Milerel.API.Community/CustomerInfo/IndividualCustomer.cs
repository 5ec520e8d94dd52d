using System;
using System.Linq;
using System.Runtime.Serialization;
using Milerel.Logging;
using Milerel.API.Base.CustomerInfo;

namespace Milerel.API.Community.CustomerInfo
{
    [Serializable]
    public class IndividualCustomer : Milerel.API.Generated.CustomerInfo.IndividualCustomer
    {
        #region Constructors
        public IndividualCustomer(SerializationInfo info, StreamingContext context) : base(info, context) { }

        public IndividualCustomer()
            : base()
        {}

        public IndividualCustomer(Milerel.API.Core.BusinessObjectCollection Container )
            :base(Container)
        {}

        public IndividualCustomer(Milerel.API.Core.BusinessObjectCollection Container , System.Data.DataRow Row)
            : base (Container,Row)
        {}

        public IndividualCustomer(Milerel.API.Core.Schema Schema)
            :base(Schema)
        {}
        #endregion

        /// <summary>
        /// The customer's default address record, built by the customer helper as for the base
        /// layer's customers (the generated layer does not build it).
        /// </summary>
        public override Milerel.API.Generated.CustomerInfo.CustomerAddressDetail CreateDefaultAddress()
        {
            return CustomerCommon.HelperObject.CreateDefaultAddress(this);
        }

        public override int DRATATIXTotalAvailableGuestPass
        {
            get
            {
                // Available passes are the stored total minus the summed usage, e.g. 10 granted
                // and 3 used gives 7; the result can go below zero if usage exceeds the total.
                return this.DRATATIXTotalGuestPassCount - this.DRATATIXTotalUsedGuestPass;
            }
        }

        private static Logger  _logger = LogManager.GetLogger("Milerel.API.Community");
        private int? _DRATATIXTotalUsedGuestPass = null; 
        public override int DRATATIXTotalUsedGuestPass
        {
            get
            {
                // The usage sum is computed once per instance and cached, so guest usage records
                // added after the first read are not reflected in this value.
                if (this._DRATATIXTotalUsedGuestPass == null)
                    this._DRATATIXTotalUsedGuestPass = this.DRATATIXUsedGuestPasses.Expand().Sum(od => (od as CommunityInfo.DRATATIXGuestInfo).DRATATIXGuestPassedUsed);
                return this._DRATATIXTotalUsedGuestPass.Value;
            }
        }

        public override string DRATATIXAge
        {
            get
            {
                return CustomerCommon.CalculateAgeMonthsAndYears(base.BirthDate);
            }
        }
        /// <summary>
        /// Returns whole years completed as of the server date, or -1 when no birth date is set
        /// (DateTime.MinValue).
        /// </summary>
        private int CalculateAgeInYears()
        {
            int age = -1;
            if (this.BirthDate != DateTime.MinValue)
            {
                DateTime now = Global.App.ServerDateTime;
                // Simply subtract the year the person was born from the
                // current year, and you're most of the way there.
                age = now.Year - this.BirthDate.Year;

                // But that doesn't account for whether the birthday has
                // occurred this year yet. Subtract one if it hasn't.
                if (now.Month < this.BirthDate.Month
                || (now.Month == this.BirthDate.Month && now.Day < this.BirthDate.Day))
                {
                    // Example: born 2010-06-15, on 2024-06-14 the year difference is 14, but the
                    // birthday has not come yet, so the age is 13.
                    age--;
                }
            }
            return age;
        }

        public override bool ChildAge18
        {
            get
            {
                int age = CalculateAgeInYears();
                // The -1 sentinel for a missing birth date is excluded, so a customer with no
                // birth date is never treated as a child.
                return (age > -1 && age < 18);
            }    
        }

        #region Before Save

        /************  EXTENDED Customer.Validate ******************/
        // Milerel.Community defines a Validate(...) method in a partial class. 
        // We may extend the functionality of Validate since this method is never exposed to iWay client.
        /// <summary>
        /// This method allows extending validate function defined in Milerel.API.Community.Customerinfo.IndividualCustomer Partial class.
        /// It calls base.Validate to perform default validations defined in Milerel.API.Community.Customerinfo.IndividualCustomer Partial class.
        /// It contains extended logic specific to extended usage of Milerel.
        /// </summary>
        public override void Validate()
        {

            _logger.Debug("Start method: Validate");
            // The name fields are not on the screens: they are built before the required values
            // are checked.
            ComputeNameFields();
            // Assert raises the issue when its condition is true; here that means an individual
            // record ("I") that carries a VAT ID.
            base.ValidationIssues.Assert(this.RecordType == "I" && !string.IsNullOrEmpty(this.VATId), new Core.Validation.IssueBase("GENERIC_ERROR_ISSUE", this, null, new string[] { "VAT ID Cannot be set for Individual Customers." }));
            _logger.Debug("End method: Validate");
            /********* Call Codegenerated Validate method to perform all the default validations ********/
            base.Validate();
            // Card validation runs after base.Validate, and it can add, change or remove a CARD
            // alias as a side effect of validating.
            ValidateDuplicateFacilityAccessCard();
            ValidateDuplicateCustomer();
        }

        /// <summary>
        /// Search, label and last-first names from the person's name; a new constituent's
        /// addresses without a label name take his.
        /// </summary>
        public override void ComputeNameFields()
        {
            ComputeSearchName();
            ComputeLabelName();
            ComputeLastFirstName();
            CustomerCommon.HelperObject.SetAddressLabelNames(this);
        }

        protected override void ComputeSearchName()
        {
            this.SearchName = CustomerCommon.HelperObject.BuildSearchName(this, this.MiddleName);
        }

        protected override void ComputeLabelName()
        {
            string suffix = string.IsNullOrEmpty(this.NameSuffix) ? "" : CustomerCommon.HelperObject.GetCodeDescription("CUS", "NAME_SUFFIX", this.NameSuffix).Trim();
            this.LabelName = CustomerCommon.HelperObject.BuildLabelName(this, this.MiddleName, suffix);
        }

        protected override void ComputeLastFirstName()
        {
            this.LastFirstName = CustomerCommon.HelperObject.BuildLastFirstName(this, this.MiddleName);
        }

        public override void ValidateDuplicateCustomer()
        {
            CustomerCommon.HelperObject.ValidateDuplicateCustomer(this, Convert.ToString(this.get_GetOriginalPropertyValue("MasterCustomerId")));
        }

        public override void IsDuplicateMatchCheckComplete()
        {
            CustomerCommon.HelperObject.IsDuplicateMatchCheckComplete(this);
        }

        /// <summary>Address ids and types deleted, sent with the customer's save (see GetCommands).</summary>
        public string _AddressIdString = "";
        public string _AddressTypeString = "";

        public override bool DeleteCustomerAddress(long CusAddressId, string AddressType)
        {
            bool deleted = CustomerCommon.HelperObject.DeleteCustomerAddress(this, CusAddressId, AddressType, ref _AddressIdString, ref _AddressTypeString);
            if (deleted)
            {
                CustomerCommon.HelperObject.MakeCustomerDirty(this);
            }
            return deleted;
        }

        public override TIMSS.Interfaces.IRequestSet GetCommands()
        {
            return CustomerCommon.HelperObject.AddDeleteCommandsForAddress(this, base.GetCommands(), ref _AddressIdString, ref _AddressTypeString);
        }

        public override bool CanCreateSSOLogin
        {
            get
            {
                // The adult age is read from the cached USR_Y_ADULT_AGE parameter. If the
                // parameter is missing, the value becomes null and Convert gives 0, so any
                // customer with a birth date qualifies.
                int iCutOffAge = Convert.ToInt16(Milerel.API.Generated.GlobalDataCacheInfo.DRATATIXCachedApplicationParameter.GetCachedData(this.BusinessContext, this.BusinessContext.OrgId, this.BusinessContext.OrgUnitId, "USR", "USR_Y_ADULT_AGE")?.ParameterValue);
                // The cutoff is inclusive: someone with an 18-year cutoff qualifies on their 18th
                // birthday. A missing birth date never qualifies.
                return (this.BirthDate != DateTime.MinValue && this.BirthDate.AddYears(iCutOffAge) <= Global.App.ServerDateTime.Date);
                                }
        }

        public override void CreateSSOWebUserRecord()
        {
            if (this.CanCreateSSOLogin)
             Milerel.API.Community.CustomerInfo.CustomerCommon.HelperObject.CreateSSOWebLogin(this);
            }

        /// <summary>
        /// This Method is used to set default values for the Customer Fields
        /// </summary>
        public override void SetDefaults()
        {
            // Each child collection is created empty only when it is absent, so calling
            // SetDefaults again adds no duplicates.
            base.SetDefaults();         
            this.RecordType = "I";
            this.CurrencyCode = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationOrganization.GetCachedData(BusinessContext, BusinessContext.OrgId).CurrencyCode;
            if (this.DRATATIXCusDemographics == null)
            {
                Children["DRATATIXCusDemographics"].Add();
            }
            if (this.DRATATIXCustomerHealthIncentives == null)
            {
                Children["DRATATIXCustomerHealthIncentives"].Add();
            }
            if (this.DRATATIXCustomerHealthInfos == null)
            {
                Children["DRATATIXCustomerHealthInfos"].Add();
            }
            if (this.DRATATIXCustomerSaleCamphistInfos == null)
            {
                Children["DRATATIXCustomerSaleCamphistInfos"].Add();
            }
        }
        /// <summary>
        /// Keeps the customer's CARD alias in step with the facility card number and raises an
        /// issue when the new number already exists on another alias.
        /// </summary>
        private void ValidateDuplicateFacilityAccessCard()
        {
            string sExistingCardNumber = string.Empty;
            bool IsDuplicate = false;
            CustomerAlias objCustomerAlias=null ;

            // A null original value is normalised to empty so that a first-time card entry
            // compares as a change.
            sExistingCardNumber = string.IsNullOrEmpty( Convert.ToString( this.get_GetOriginalPropertyValue("DRATATIXFacilityCardNumber")) ) ? string.Empty : Convert.ToString( this.get_GetOriginalPropertyValue("DRATATIXFacilityCardNumber"));
            // The duplicate check and the alias sync only run when the card number has changed,
            // ignoring case.
            if (!string.Equals(this.DRATATIXFacilityCardNumber, sExistingCardNumber  ,StringComparison.InvariantCultureIgnoreCase))
            {
                IsDuplicate = IsDuplicateCard(this.DRATATIXFacilityCardNumber);
                if (!IsDuplicate)
                {               
                   objCustomerAlias = this.Aliases.Where(a => string.Equals(((CustomerAlias)a).SearchName, sExistingCardNumber, StringComparison.CurrentCultureIgnoreCase)).FirstOrDefault() as CustomerAlias;
                
                   // When the card number is cleared, the alias that held the old number is
                   // dropped. If no such alias exists, nothing is changed.
                   if ( string.IsNullOrWhiteSpace( this.DRATATIXFacilityCardNumber ) )
                   {               
                        if ( objCustomerAlias != null )
                            this.Aliases.Remove(objCustomerAlias);                
                   }else
                   {

                       if( objCustomerAlias == null  )
                       {
                         objCustomerAlias = (Milerel.API.Base.CustomerInfo.CustomerAlias)this.Aliases.Add() ;
                         objCustomerAlias.AliasCode = "CARD";                     
                       }
                        objCustomerAlias.SearchName = this.DRATATIXFacilityCardNumber;
                        // The old number is kept so the change can be traced.
                        this.DrataTixPrevFacilityCardno= sExistingCardNumber;
                    }
                }
            }       
           this.ValidationIssues.Assert(IsDuplicate, new Milerel.API.Core.Validation.IssueBase("FACILITY_CARD_NUMBER_ALREADY_EXISTS_ISSUE", this, string.Empty, null));
        }

        private bool IsDuplicateCard(string CardNo)
        {

            bool IsDuplicate = false;
            // The query matches every CARD alias with this number, including ones belonging to
            // this customer.
            CustomerAliases objCustomerAliases = (CustomerAliases)Global.GetCollection(new Milerel.API.Core.BusinessContext(), TIMSS.Enumerations.NamespaceEnum.ApplicationInfo, "CustomerAliases");
            if (objCustomerAliases != null)
            {
                objCustomerAliases.Filter.Add("AliasCode", "CARD");
                objCustomerAliases.Filter.Add("SearchName", CardNo);
                objCustomerAliases.Fill();
                IsDuplicate = objCustomerAliases.Count > 0;
            }
            return IsDuplicate;
        }

        public override string DRATATIXOrgId
        {
            get { return this.BusinessContext.OrgId; }
        }

        public override string DRATATIXOrgUnitId
        {
            get { return this.BusinessContext.OrgUnitId; }
        }

       

        #endregion BeforeSave

    }
}
