/*
 * Before the collection's base validation runs, a sort by EffectiveBeginDate is requested and the
 * rows' date ranges are chained. Each row ends one day before the next one begins, and the last
 * row has no end date.
 */
using System;

using TIMSS.Enumerations;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.Logging;

namespace Milerel.API.Base.ExhibitionInfo
{	
	[Serializable()]
	public class ExhibitionSpaceReductionFees : Milerel.API.Generated.ExhibitionInfo.ExhibitionSpaceReductionFees 
	{
		private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");

		public ExhibitionSpaceReductionFees(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context)
		{
		}

		public ExhibitionSpaceReductionFees() : base()
		{
		}

		public ExhibitionSpaceReductionFees(String UserId, String OrgId, String OrgUnitId) : base(UserId, OrgId, OrgUnitId)
		{
		}

		public ExhibitionSpaceReductionFees(String Name, BusinessObject ParentObject) : base(Name, ParentObject)
		{
		}

		protected override Boolean Validate()
		{
			_logger.Debug("Start method: Validate");

			UpdateEffectiveBeginDate();
			_logger.Debug("End method: Validate");
			return base.Validate ();
		}

		public virtual void UpdateEffectiveBeginDate()
		{
			_logger.Debug("Start method: UpdateEffectiveBeginDate");

			SortPropertyInfo[] oSortProperty = new SortPropertyInfo[]{	new SortPropertyInfo("EffectiveBeginDate", SortDirection.Ascending)};
			GetSortedList(oSortProperty);

			// For example, row 0 begins on day 1 with no end and row 1 begins on day 11: row 0
			// then ends on day 10 and row 1 begins on day 11. If row 0 already ended on day 7, row
			// 1 is moved to begin on day 8.
			for (int i = 0; i <= Count - 1; i++)
			{
				if (Count - 1 == i)
				{
					// The final row's end date column is cleared. With one row this is the only
					// change, and an empty collection skips the loop entirely.
					this[i].SourceRow["EFFECTIVE_END_DATE"] = DBNull.Value;
					break;
				}
				if (this[i].EffectiveEndDate == DateTime.MinValue)
				{
					this[i].EffectiveEndDate = this[i + 1].EffectiveBeginDate.AddDays( - 1);
				}
				this[i + 1].EffectiveBeginDate = this[i].EffectiveEndDate.AddDays(1);
			}

			_logger.Debug("End method: UpdateEffectiveBeginDate");
		}
	}
}
