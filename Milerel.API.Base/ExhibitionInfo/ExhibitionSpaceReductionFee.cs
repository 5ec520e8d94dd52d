/*
 * Adds checks to a generated space reduction fee record. Validate runs ValidateProperties before
 * the generated base validation. Changing the penalty percentage or effective begin date raises an
 * invalid property issue when the owning product is an XBT exhibition, as decided by
 * IsXBTParentProduct. A changed begin date is also checked against the end date.
 */
using System;
using System.Data;
using TIMSS.SqlObjects;
using TIMSS.Common;
using TIMSS.Enumerations;
using Milerel.API.Core;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.ExhibitionInfo;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.MembershipInfo;
using Milerel.API.Base.OrderInfo;
using Milerel.API.Core.Validation;
using Milerel.Logging;

namespace Milerel.API.Base.ExhibitionInfo
{
    [Serializable()] 
    public class ExhibitionSpaceReductionFee : Milerel.API.Generated.ExhibitionInfo.ExhibitionSpaceReductionFee
    {
		#region Constructors
        public ExhibitionSpaceReductionFee(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        { }

        /// <summary>
        /// Basic Constructor
        /// </summary>
        public ExhibitionSpaceReductionFee()
            : base()
        { }

        /// <Summary>
        /// Containing constructor
        /// </Summary>
        /// <Param Name="Container"></Param>
        public ExhibitionSpaceReductionFee(BusinessObjectCollection Container)
            : base(Container)
        { }
        /// <Summary>
        /// Data constructor
        /// </Summary>
        /// <Param Name="Container"></Param>
        /// <Param Name="Row"></Param>
        public ExhibitionSpaceReductionFee(BusinessObjectCollection Container, DataRow Row)
            : base(Container, Row)
        { }

        /// <summary>
        /// Constructor that takes object schema
        /// </summary>
        /// <param name="Schema"></param>
        public ExhibitionSpaceReductionFee(Schema Schema)
            : base(Schema)
        { }
        #endregion
        static Logger _logger = LogManager.GetLogger("Milerel.API.Base");
        #region Methods
        /// <summary>
        /// The property checks run first, so their issues are in place before the base validation
        /// runs.
        /// </summary>
        public override void Validate()
        {
            _logger.Debug("Start method: Validate");
            this.ValidateProperties();
            base.Validate();
            _logger.Debug("End method: Validate");
        }

        public virtual void ValidateProperties()
        {
            _logger.Debug("Start method: ValidateProperties");
            // Applies only when the product is an XBT exhibition. A single issue covers both
            // fields: its text names Penalty Percentage when that changed, otherwise Effective
            // Begin Date.
            if (IsXBTParentProduct() == true)
            {
                //validate XBTParentProduct must be an exhibition ... no penalty %
                ValidationIssues.Assert(get_IsPropertyValueChanged("PenaltyPercentage") || get_IsPropertyValueChanged("EffectiveBeginDate"), new IssueBase("INVALID_PROPERTY_ISSUE", this, string.Empty, new string[] { (this.get_IsPropertyValueChanged("PenaltyPercentage") ? "Penalty Percentage" : "Effective Begin Date") + " may not be set if the parent product is an exhibition." }));
                if (get_IsPropertyValueChanged("EffectiveBeginDate") == true)
                {
                    // Raised only when an end date is set (not DateTime.MinValue) and falls before
                    // the new begin date, so an unset end date never conflicts.
                    ValidationIssues.Assert(this.EffectiveEndDate != DateTime.MinValue && this.EffectiveEndDate < this.EffectiveBeginDate, new IssueBase("BEGIN_DATE_GREATER_THAN_END_DATE_ISSUE", this, string.Empty));
                }
            }
            _logger.Debug("End method: ValidateProperties");
        }
        /// <summary>
        /// Compares the product type with EXHIBITION and the subsystem with XBT after upper-casing,
        /// so case does not matter. Both must match for a true result.
        /// </summary>
        public virtual bool IsXBTParentProduct()
        {
            _logger.Debug("Start method: IsXBTParentProduct");
            if (string.Equals(ProductInfo.ProductTypeCode.ToUpper(), "EXHIBITION") == true && string.Equals(this.ProductInfo.Subsystem.ToUpper(), "XBT"))
            {
                _logger.Debug("End method: IsXBTParentProduct");
                return true;
            }
            else
            {
                _logger.Debug("End method: IsXBTParentProduct");
                return false;
            }
        }
        #endregion
    }
}
