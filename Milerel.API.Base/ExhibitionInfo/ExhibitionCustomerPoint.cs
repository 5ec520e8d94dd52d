/*
 * Keeps a points record's TotalPoints derived from its parts: space plus show plus special points,
 * minus violations. The getter recalculates and stores this sum on every read. Validation
 * recalculates it after any part is edited, then checks that the total is not negative and that
 * ProductInfo is present.
 */
using System;

using TIMSS.Enumerations;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.Logging;

namespace Milerel.API.Base.ExhibitionInfo
{	
	[Serializable()]
	public class ExhibitionCustomerPoint : Milerel.API.Generated.ExhibitionInfo.ExhibitionCustomerPoint 
	{
		private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");

		public ExhibitionCustomerPoint(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context)
		{
		}

		public ExhibitionCustomerPoint() : base()
		{
		}

		public ExhibitionCustomerPoint(BusinessObjectCollection Container) : base(Container)
		{
		}

		public ExhibitionCustomerPoint(BusinessObjectCollection Container, System.Data.DataRow Row) : base(Container, Row)
		{
		}

		public ExhibitionCustomerPoint(Schema Schema) : base(Schema)
		{
		}

		public override void Validate()
		{
			_logger.Debug("Start method: Validate");

			base.Validate();
			// Recompute after any part changes so the negative-total check below sees current
			// figures. For example, 10 space, 5 show, 2 special and 3 violations give 14.
			if (this.get_IsPropertyValueChanged("SpacePoints") || this.get_IsPropertyValueChanged("SpecialPoints") || this.get_IsPropertyValueChanged("ShowPoints") || this.get_IsPropertyValueChanged("Violations"))
				this.ResetTotalPoints();
			ValidationIssues.Assert(TotalPoints < 0, new IssueBase("XBT_INVALID_TOTAL_POINTS", this, string.Empty, null));
			ValidationIssues.Assert(this.ProductInfo == null, new IssueBase("XBT_PRODUCT_REQUIRED", this, string.Empty, null));

			_logger.Debug("End method: Validate");
		}

		public override long TotalPoints
		{
			get
			{
				// Each read recalculates and stores the sum first, so a value written through the
				// setter is replaced on the next read.
				ResetTotalPoints();
				return base.TotalPoints;
			}
			set
			{
				base.TotalPoints = value;
			}
		}

		public override string ExhibitionShortName
		{
			get
			{
				string shortName = "";
				// Without ProductInfo the short name is an empty string rather than null.
				if (this.ProductInfo != null)
				{
					shortName = this.ProductInfo.ShortName;
				}
				return shortName ;
			}
		}

		public virtual void ResetTotalPoints()
		{
			_logger.Debug("Start method: ResetTotalPoints");

			base.TotalPoints = this.SpacePoints + this.ShowPoints + this.SpecialPoints - this.Violations;

			_logger.Debug("End method: ResetTotalPoints");
		}
	}
}
