/*
 * Validates customer tax exemption records. State becomes required only when the country code is
 * exactly "USA". A begin date later than the end date raises an issue, but an end date of
 * DateTime.MinValue counts as unset, so open-ended exemptions pass. The base validation runs after
 * these local rules.
 */
using System;
using System.Data;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.CustomerInfo;
using Milerel.Logging;

namespace Milerel.API.Community.CustomerInfo
{
    [Serializable]
    public class CustomerTaxExemptInfo : Milerel.API.Generated.CustomerInfo.CustomerTaxExemptInfo
    {
        public CustomerTaxExemptInfo(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context)
        {
        }

        public CustomerTaxExemptInfo()
        {
        }

        public CustomerTaxExemptInfo(BusinessObjectCollection Container) : base(Container)
        {
        }

        public CustomerTaxExemptInfo(BusinessObjectCollection Container, DataRow Row) : base(Container, Row)
        {
        }

        public CustomerTaxExemptInfo(Schema Schema) : base(Schema)
        {
        }

        public override void Validate()
        {
            _logger.Debug("Start method: Validate");

            //Physical address state is a required property if country is USA
            this.set_Required("State", this.CountryCode == "USA");

            //Added validation for the Begin and end dates for Tax Exemptions.
            ValidationIssues.Assert((this.EndDate != DateTime.MinValue && this.BeginDate > this.EndDate), new IssueBase("EMERGENCY_CONTACTS_VALIDATION_ISSUE", this, null, new string[] { "Begin Date can not be greater than the End Date." }));

            _logger.Debug("End method: Validate");

            // The base checks run last, after the State requirement for this record has been set
            // above.
            base.Validate();
        }

        /// <summary>
        /// A single static logger is shared by every instance of this class.
        /// </summary>
        private static Logger _logger = LogManager.GetLogger("Milerel.API.Community");
    }
}
