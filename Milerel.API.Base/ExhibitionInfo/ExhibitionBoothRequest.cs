/*
 * Adds booth-request behaviour on top of the generated base class. A request created inside a
 * collection gets the next priority number and the server's current date. Validation keeps
 * BoothSize in step with Length times Width. SetNextPriority relies on GetMaxPriority scanning the
 * owning collection, so a new priority is always one past the highest already present.
 */
using System;

using TIMSS.Enumerations;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.Logging;

namespace Milerel.API.Base.ExhibitionInfo
{	
	[Serializable()]
	public class ExhibitionBoothRequest : Milerel.API.Generated.ExhibitionInfo.ExhibitionBoothRequest
	{
		private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");

		public ExhibitionBoothRequest(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context)
		{
		}

		public ExhibitionBoothRequest() : base()
		{
		}

		public ExhibitionBoothRequest(BusinessObjectCollection Container) : base(Container)
		{
			// Priority is assigned at construction. With existing priorities 1 and 3 the new
			// request gets 4, and in an empty collection it gets 1.
			this.Priority = SetNextPriority();
			this.RequestDate = Global.App.ServerDateTime.Date;
		}

		public ExhibitionBoothRequest(BusinessObjectCollection Container, System.Data.DataRow Row) : base(Container, Row)
		{
		}

		public ExhibitionBoothRequest(Schema Schema) : base(Schema)
		{
		}

		public override void Validate()
		{
			_logger.Debug("Start method: Validate");

			// BoothSize is recomputed only when a dimension changed. It is rounded to two places
			// and stored as text, so Length 10.25 and Width 3 give "30.75". This runs before
			// base.Validate, so the base checks see the updated size.
			if(this.get_IsPropertyValueChanged("Length") || this.get_IsPropertyValueChanged("Width"))	
			{
				this.BoothSize = Convert.ToString( Math.Round((this.Length * this.Width), 2));
			}
			base.Validate();

			_logger.Debug("End method: Validate");
		}

		public virtual Int32 SetNextPriority()
		{
			_logger.Debug("Start method: SetNextPriority");

			Int32 nextPriority = 0;
			if (Container.Count > 0)
			{
				nextPriority = GetMaxPriority((Milerel.API.Generated.ExhibitionInfo.ExhibitionBoothRequests) Container);
			}
			_logger.Debug("End method: SetNextPriority");

			return nextPriority + 1;
		}

		public virtual Int32 GetMaxPriority(Milerel.API.Generated.ExhibitionInfo.ExhibitionBoothRequests oBoothRequests)
		{
			_logger.Debug("Start method: GetMaxPriority");

			// Returns 0 for an empty collection or when no request has a priority above zero,
			// which makes SetNextPriority start at 1.
			Int32 nMaxPriority = 0;
			foreach (ExhibitionBoothRequest oBoothRequest in oBoothRequests)
			{
				if (nMaxPriority < oBoothRequest.Priority)
				{
					nMaxPriority = oBoothRequest.Priority;
				}
			}
			_logger.Debug("End method: GetMaxPriority");

			return nMaxPriority;
		}
	}
}
