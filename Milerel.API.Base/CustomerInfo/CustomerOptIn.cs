/*
 * Keeps a customer's interest-area opt-in consistent through loading and validation. On fill, the
 * preferred communication method and address type codes are joined into one colon-separated
 * DeliveryMethodCode. Before validation, an edited DeliveryMethodCode is split back into those two
 * codes, and an empty one clears them. Validation then derives the opt-in and opt-out dates, the
 * field locks, the description and the fixed option type before the base rules run.
 */
#region using statements

using System;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Web;
using System.Runtime.Serialization;
using System.Xml.Serialization;

using TIMSS;
using TIMSS.Common;
using TIMSS.SqlObjects;
using Milerel.API;
using Milerel.API.Core;

using Milerel.API.Core.Validation;

using Milerel.API.Generated;
using Milerel.API.Generated.GlobalDataCacheInfo;

using Milerel.Logging;

#endregion

namespace Milerel.API.Base.CustomerInfo
{
	[Serializable()]
	public class CustomerOptIn : Milerel.API.Generated.CustomerInfo.CustomerOptIn
    {
        #region private variables
		private bool _IsValidateDeliveryMethodCode = false;
        private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");

        #endregion

        #region constructors
        public CustomerOptIn(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }

        public CustomerOptIn()
        {
        }

        public CustomerOptIn(BusinessObjectCollection Container)
            : base(Container)
        {
        }

        public CustomerOptIn(BusinessObjectCollection Container, DataRow Row)
            : base(Container, Row)
        {
        }

        public CustomerOptIn(Schema Schema)
            : base(Schema)
        {
        }

        #endregion

        #region constructor helper methods

        public override void SetDefaults()
        {
            base.SetDefaults();
            //Info Centers will only be at Organization Level
            SubCustomerId = 0;
            // New records are organization-level (sub-customer 0) and start opted in, so the first
            // validation stamps today as OptedInDate.
            OptedInFlag = true;
        }

		#endregion

        #region events

		public override void OnFillComplete()
        {
            base.OnFillComplete();
			// Built after the base fill so it reflects the loaded preferred codes.
			FillDeliveryMethodCode();
			_IsValidateDeliveryMethodCode = true;
        }

		public override void BeforeValidate()
		{
			// Runs ahead of Validate, so the preferred codes are taken from DeliveryMethodCode
			// before SetOptedInFlag may blank them for an opt-out.
			SetDeliveryMethodCode();
		}

		/// <summary>
		///   Validate Object
		/// </summary>
		public override void Validate()
		{
			SetOptedInFlag();
			SetOptionDescription();
			SetOptionTypeCode();
			// Derived fields are set first so the base rules check the final values.
			base.Validate();
		}
        #endregion

		#region third level helper methods

		public void SetOptedInFlag()
		{
			if (OptedInFlag)
			{
				// An existing date is kept and only a missing one is stamped; opting in also
				// clears any earlier opt-out date and reason.
				if (OptedInDate == DateTime.MinValue) OptedInDate = Global.App.ServerDateTime.Date;
				OptedOutDate = DateTime.MinValue;
				OptOutReasonCode = string.Empty;
			}
			else
			{
				if (OptedOutDate == DateTime.MinValue) OptedOutDate = Global.App.ServerDateTime.Date;
				//If Do not use any interest, update the delivery method code to blank.
				this.PreferredAddressTypeCode = "";
				this.PreferredCommunicationMethodCode = "";
				this.DeliveryMethodCode = "";
			}

			// When opted in, the out date and reason are locked and the out date is optional; when
			// opted out, the out date is editable and required.
			set_ReadOnly("OptedOutDate", OptedInFlag);
			set_ReadOnly("OptOutReasonCode", OptedInFlag);
			set_Required("OptedOutDate", !OptedInFlag);
		}

        public void SetOptionDescription()
        {
	        // The description is left empty when OptionShortName has no matching cached code.
	        var match =
		        CachedApplicationCode.GetCachedData(BusinessContext, "CUS", "OPT_IN_INTEREST_AREA")
			        .FirstOrDefault(code => code.Code == OptionShortName);
	        OptionDescription = match != null ? match.Description : string.Empty;
        }

        public void SetOptionTypeCode()
        {
            //There may be more option types in the future
            ProductId = 0;
            OptionTypeCode = "INTEREST_AREA";
        }
        #endregion

		private void FillDeliveryMethodCode()
		{
			DeliveryMethodCode = string.Empty;
			// Both parts must be present: codes "X" and "Y" give "X:Y", while an empty part leaves
			// the composite empty.
			if (PreferredCommunicationMethodCode.Length > 0 && PreferredAddressTypeCode.Length > 0)
			{
				DeliveryMethodCode = PreferredCommunicationMethodCode + ":" + PreferredAddressTypeCode;
			}
		}

		private void SetDeliveryMethodCode()
		{
			if (DeliveryMethodCode.Length > 0)
			{
				//Check if the delivery code was changed
				if (!DeliveryMethodCode.Equals(PreferredCommunicationMethodCode + ":" + PreferredAddressTypeCode))
				{
					// Reverses FillDeliveryMethodCode's join: the text before the colon is the
					// communication method and the text after it is the address type.
					var arrCodes = DeliveryMethodCode.Split(':');
					PreferredCommunicationMethodCode = arrCodes[0];
					PreferredAddressTypeCode = arrCodes[1];
				}
			}
			else
			{
				// An empty DeliveryMethodCode clears both preferred codes and the preferred
				// address id.
				ResetPreferredCommunicationMethod();
			}
		}

		private void ResetPreferredCommunicationMethod()
		{
			PreferredCommunicationMethodCode = null;
			PreferredAddressTypeCode = null;
			PreferredAddressId = 0;
		}
	}
}
