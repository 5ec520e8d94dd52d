using System;
using System.Data;
using System.Runtime.Serialization;
using System.Security.Permissions;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated;
using TIMSS.Enumerations;
using TIMSS.Common;
using TIMSS.Interfaces;
using TIMSS.SqlObjects;
using TIMSS.Server.BusinessMessages;
using Milerel.ThirdPartyInterfaces;
using Milerel.DataAccess;

namespace Milerel.API.Community.CustomerInfo
{
    [Serializable()]
    public class CompanyCustomer : Milerel.API.Generated.CustomerInfo.CompanyCustomer
    {
        public CompanyCustomer(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }

        public CompanyCustomer() : base()
        { }
        public CompanyCustomer(BusinessObjectCollection Container) : base(Container)
        { }
        public CompanyCustomer(BusinessObjectCollection Container, DataRow Row) : base(Container, Row)
        { }
        public CompanyCustomer(Schema Schema) : base(Schema)
        { }

        public override void SetDefaults()
        {
            base.SetDefaults();
            this.RecordType = "C";
            this.CurrencyCode = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationOrganization.GetCachedData(BusinessContext, BusinessContext.OrgId).CurrencyCode;

            // Makes sure every company customer has a demographics child to edit once defaults are
            // set.
            if (this.DRATATIXCusDemographics == null) this.Children["DRATATIXCusDemographics"].Add();
        }

        /// <summary>
        /// The customer's default address record, built by the customer helper as for the base
        /// layer's customers (the generated layer does not build it).
        /// </summary>
        public override Milerel.API.Generated.CustomerInfo.CustomerAddressDetail CreateDefaultAddress()
        {
            return CustomerCommon.HelperObject.CreateDefaultAddress(this);
        }

        /// <summary>
        /// The name fields are not on the screens: they are built before the required values are
        /// checked, and a new company is checked for duplicates.
        /// </summary>
        public override void Validate()
        {
            ComputeNameFields();
            base.Validate();
            ValidateDuplicateCustomer();
        }

        /// <summary>
        /// Search, label and last-first names from the company's name (LastName) and its name
        /// prefix (FirstName); a new company's addresses without a label name take its.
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
            this.SearchName = CustomerCommon.HelperObject.BuildSearchName(this, "");
        }

        protected override void ComputeLabelName()
        {
            this.LabelName = CustomerCommon.HelperObject.BuildLabelName(this, "", "");
        }

        protected override void ComputeLastFirstName()
        {
            this.LastFirstName = CustomerCommon.HelperObject.BuildLastFirstName(this, "");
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

        public override IRequestSet GetCommands()
        {
            return CustomerCommon.HelperObject.AddDeleteCommandsForAddress(this, base.GetCommands(), ref _AddressIdString, ref _AddressTypeString);
        }

    }
}
