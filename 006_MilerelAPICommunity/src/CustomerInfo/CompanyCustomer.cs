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

    }
}
