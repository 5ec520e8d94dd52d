/*
 * Extends the generated exhibition customer in three ways. Validation checks that the customer,
 * and the contact when one is given, exist as active customers. SetDefaults fills address,
 * directory and signage fields from the customer's primary address. Read-only totals are built
 * from the Points and SpaceCredits collections: the point-based totals are summed in one pass by
 * PopulateExhibitorTotalInformation, which their getters call first and which caches the results
 * in private fields. SpaceCreditBalance uses its own -1 sentinel for caching, while TotalShows
 * reads Points.Count fresh on every call.
 */
using System;

using TIMSS.Enumerations;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.Logging;

namespace Milerel.API.Base.ExhibitionInfo
{	
	[Serializable()]
	public class ExhibitionCustomer : Milerel.API.Generated.ExhibitionInfo.ExhibitionCustomer 
	{

		private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");
		/// <summary>
		/// Set once PopulateExhibitorTotalInformation has run. Nothing in this class resets it, so
		/// the summed fields below stay fixed after the first read.
		/// </summary>
		private bool _PointsCached = false;
		private decimal _TotalShowPoints = 0;
		private decimal _TotalSpacePoints = 0;
		private decimal _TotalBonusPoints = 0;
		private decimal _TotalPoints = 0;
		private decimal _TotalShows = 0;
		private decimal _TotalViolations = 0;
		private decimal _PriorityValue = 0;
		/// <summary>
		/// -1 marks the balance as not yet computed; any other value is returned as it is.
		/// </summary>
		private decimal _SpaceCreditBalance = -1;

		public ExhibitionCustomer(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context)
		{
		}

		public ExhibitionCustomer() : base()
		{
		}

		public ExhibitionCustomer(BusinessObjectCollection Container) : base(Container)
		{
		}

		public ExhibitionCustomer(BusinessObjectCollection Container, System.Data.DataRow Row) : base(Container, Row)
		{
		}

		public ExhibitionCustomer(Schema Schema) : base(Schema)
		{
		}

		public override void Validate()
		{
			_logger.Debug("Start method: Validate");

			base.Validate();	
			this.ValidateCustomerIds(this.MasterCustomerId, this.SubCustomerId);
			// The contact is checked only when a contact master id is present. An empty id skips
			// the second customer lookup.
			if (this.ContactMasterCustomer.Length > 0)
			{
				this.ValidateCustomerIds(this.ContactMasterCustomer, this.ContactSubCustomer);
			}
			_logger.Debug("End method: Validate");
		}

		public override void SetDefaults()
		{
			_logger.Debug("Start method: SetDefaults");

			base.SetDefaults();
			Milerel.API.Generated.CustomerInfo.Customer oCustomer;
			// A null SUB_CUSTOMER_ID in the source row is replaced with 0.
			if (SourceRow["SUB_CUSTOMER_ID"] == DBNull.Value)
			{
				SubCustomerId = 0;
			}
			oCustomer = this.Customer;
			// Without a customer or a primary address, the address, directory and signage defaults
			// are left as they are.
			if (oCustomer == null || oCustomer.PrimaryAddress == null)
			{
				return;	
			}
			this.CustomerAddressId = oCustomer.PrimaryAddress.CustomerAddressId;
			this.AddressTypeCode = oCustomer.PrimaryAddress.AddressTypeCode;
			this.DirectoryName = oCustomer.LabelName;
			this.SignageName = this.DirectoryName;
			
			_logger.Debug("End method: SetDefaults");
		}

		public override decimal TotalShowPoints
		{
			get
			{
				PopulateExhibitorTotalInformation();
				return _TotalShowPoints;
			}
		}

		public override decimal TotalSpacePoints
		{
			get
			{
				PopulateExhibitorTotalInformation();
				return _TotalSpacePoints;
			}
		}

		public override decimal TotalBonusPoints
		{
			get
			{
				PopulateExhibitorTotalInformation();
				return _TotalBonusPoints;
			}
		}

		public override decimal TotalPoints
		{
			get
			{
				PopulateExhibitorTotalInformation();
				return _TotalPoints;
			}
		}

		public override decimal TotalShows
		{
			get
			{
				return this.Points.Count;
			}
		}

		public override decimal TotalViolations
		{
			get
			{
				PopulateExhibitorTotalInformation();
				return _TotalViolations;
			}
		}

		public override decimal PriorityValue
		{
			get
			{
				PopulateExhibitorTotalInformation();
				// The accumulated ValueFactor sum is averaged over the number of points: factors 6
				// and 3 give 9 / 2 = 4.5. A sum of zero or below, or an empty Points collection,
				// yields 0 and avoids dividing by zero.
				if (_PriorityValue > 0 && this.Points.Count > 0)
				{
					return _PriorityValue / this.Points.Count;
				}
				else
				{
					return 0;
				}
			}
		}

		public override decimal SpaceCreditBalance
		{
			get
			{
				if (_SpaceCreditBalance == -1)
				{
					_SpaceCreditBalance = 0;
					// Each space credit's CreditAmount is added, so 100 and 50 give 150. With no
					// credits the balance is 0, and that 0 is cached like any other value.
					foreach (BusinessObject oBaseBusinessObject in this.SpaceCredits)
					{
						Milerel.API.Generated.ExhibitionInfo.ExhibitionSpaceCredit oSpaceCredit = (Milerel.API.Generated.ExhibitionInfo.ExhibitionSpaceCredit) oBaseBusinessObject;
						_SpaceCreditBalance += oSpaceCredit.CreditAmount;
					}
				}
				return _SpaceCreditBalance;
			}
		}

		public virtual void PopulateExhibitorTotalInformation()
		{
			_logger.Debug("Start method: PopulateExhibitorTotalInformation");

			if (_PointsCached)
			{
				return;
			}

			foreach (ExhibitionCustomerPoint oPoint in this.Points)
			{
				_TotalShowPoints += oPoint.ShowPoints;
				_TotalSpacePoints += oPoint.SpacePoints;
				_TotalBonusPoints += oPoint.SpecialPoints;
				_TotalViolations += oPoint.Violations;
				_TotalPoints += oPoint.TotalPoints;
				// PriorityValue is kept here as a raw sum and is divided by the point count only
				// in its getter.
				_PriorityValue += oPoint.ValueFactor;
			}

			_PointsCached = true;
			_logger.Debug("End method: PopulateExhibitorTotalInformation");
		}

		public virtual void ValidateCustomerIds(string MasterCustomerId, int SubCustomerId)
		{
			_logger.Debug("Start method: ValidateCustomerIds");

			Milerel.API.Generated.CustomerInfo.Customers oCustomers = (Milerel.API.Generated.CustomerInfo.Customers) this.GetCollection(NamespaceEnum.CustomerInfo, "Customers");

			// Looks up active customers matching both ids. The Count == 0 test is then passed to
			// Assert with IS_CUSTOMER_SAVE_ISSUE, whose message covers a missing or inactive
			// customer.
			oCustomers.Filter.Add("MasterCustomerId", MasterCustomerId);
			oCustomers.Filter.Add("SubCustomerId", SubCustomerId.ToString());
			oCustomers.Filter.Add("ActiveFlag", "Y");
			oCustomers.Fill();

			this.ValidationIssues.Assert(oCustomers.Count == 0, new IssueBase("IS_CUSTOMER_SAVE_ISSUE", this, string.Empty, new string[]{"Customer ID does not exist in the system, or customer is inactive.",}));

			_logger.Debug("End method: ValidateCustomerIds");

		}
	}
}
