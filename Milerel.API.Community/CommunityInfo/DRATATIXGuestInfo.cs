/*
 * Records guest pass usage for a customer and checks it against the customer's total allowance.
 * SetDefaults stamps today's server date as the date used. Validate runs base validation, then
 * compares this row's passes used against the total minus the passes already recorded in the
 * customer's other guest rows, which are fetched by a database query.
 */
using System;
using System.Data;
using System.Runtime.Serialization;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.DataAccess;
using Milerel.Logging; 


namespace Milerel.API.Community.CommunityInfo 
{
	[Serializable]
	public class DRATATIXGuestInfo :Milerel.API.Generated.CommunityInfo.DRATATIXGuestInfo
	{
		/// Summary of the deserialization constructor.
		public DRATATIXGuestInfo(SerializationInfo info, StreamingContext context) : base(info, context) {}
		
		/// Summary of the default constructor.
		public DRATATIXGuestInfo() : base()
		{
		}
		
		///<inheritdoc/>
		public DRATATIXGuestInfo(BusinessObjectCollection Container) : base(Container)
		{
		}
				
		/// <inheritdoc/>
		public DRATATIXGuestInfo(BusinessObjectCollection Container, DataRow Row) : base(Container, Row)
		{
		}
				
		/// <inheritdoc/>
		public DRATATIXGuestInfo(Schema Schema) : base(Schema)
		{
		}
	
		public override void Validate()
		{
			_logger.Debug("Start method: Validate");
			base.Validate();
			ValidateGuestPasses();
			_logger.Debug("End method: Validate");
		}

		public override void SetDefaults()
		{
			base.SetDefaults();
			DRATATIXDateUsed = Global.ServerDateTime.Date;
		}

		private void ValidateGuestPasses()
		{
			//Validate GuestInfo entries
			int _availablePasses = 0;
			// For example, a total of 10 with 7 used elsewhere leaves 3 available. Entering 4
			// raises the guest pass issue, while 3 passes.
			_availablePasses = ((Milerel.API.Generated.CustomerInfo.Customer)this.CustomerInfo.IndividualCustomerInfo).DRATATIXTotalGuestPassCount - GetUsedGuestPasses();
			this.ValidationIssues.Assert(DRATATIXGuestPassedUsed > _availablePasses, new IssueBase("GUEST_PASS_COUNT_ISSUE", this, null, null));
		}

		private int GetUsedGuestPasses()
		{			
			int _result = 0;
			SelectRequest _req = new SelectRequest();
			// ISNULL around the sum yields 0 when the customer has no guest rows.
			_req.AddColumn("ISNULL(sum(USR_GUEST_PASSED_USED),0)");
			_req.AddTable("USR_Y_GUEST_INFO", "");
			_req.AddCondition(" MASTER_CUSTOMER_ID=" + TIMSS.Common.Functions.QuoteString(MasterCustomerId));
			_req.AddCondition(" SUB_CUSTOMER_ID=" + SubCustomerId.ToString());
			// A saved row excludes its own sequence id, so its stored count is not added on top of
			// the value being validated.
			if (!IsNewObjectFlag)
				_req.AddCondition($"USR_SEQUENCE_ID !={DRATATIXSequenceId}");
			TIMSS.Interfaces.IResultSet rs_result = null;
			
			rs_result = Global.App.GetData(BusinessContext, _req);
			DataSet _ds = null;
			_ds = rs_result.Unpack();
			// If no table or row comes back, the result stays 0 and the whole allowance is treated
			// as available.
			if(_ds.Tables.Count > 0 && _ds.Tables[0].Rows.Count > 0 )
			{
				_result = Convert.ToInt32(_ds.Tables[0].Rows[0][0]);
			}
			return _result;
		}

		private static Logger _logger = LogManager.GetLogger("Milerel.API.Community");
	}
}
