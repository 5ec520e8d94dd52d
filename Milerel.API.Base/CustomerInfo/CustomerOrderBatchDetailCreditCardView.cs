/*
 * Extends the generated credit card batch detail view with two read-only values, the credit card
 * fields a row may edit and a display description for its receipt type. Each getter stores its
 * first non-empty result in a private field, so later changes to the inputs are not reflected
 * after that. AllowEditProperties bypasses its cache for new rows, and ReceiptTypeDescription
 * falls back to the raw receipt type code.
 */
#region using statements

using System;
using System.ComponentModel;
using System.Data;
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
	internal class CustomerOrderBatchDetailCreditCardView : Milerel.API.Generated.CustomerInfo.CustomerOrderBatchDetailCreditCardView
	{
		#region private variables

		private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");

		/// <summary>
		/// Empty means not yet resolved; once set, it holds either the cached description or the
		/// receipt type code.
		/// </summary>
		private string _ReceiptTypeDescription = string.Empty;
        /// <summary>
        /// Empty means the helper has not been asked yet; a "NONE" answer is stored here too, so
        /// the helper is not called again.
        /// </summary>
        private string _AllowEdit = string.Empty;
        #endregion

        #region constructors

        public CustomerOrderBatchDetailCreditCardView(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}

		public CustomerOrderBatchDetailCreditCardView()
		{
		}

		public CustomerOrderBatchDetailCreditCardView(BusinessObjectCollection Container)
			: base(Container)
		{
		}

		public CustomerOrderBatchDetailCreditCardView(BusinessObjectCollection Container, DataRow Row)
			: base(Container, Row)
		{
		}

		public CustomerOrderBatchDetailCreditCardView(Schema Schema)
			: base(Schema)
		{
		}

		#endregion

        #region overriden properties
        public override string AllowEditProperties
		{
			get
			{
				// New rows may always edit expiration date and address without the helper lookup.
				if (IsNewObjectFlag)
					return "EXPIRATION_DATE,ADDRESS";
				else
				{
					//For performance, the values are cached.
                    if (string.IsNullOrEmpty(_AllowEdit))
                        _AllowEdit = Milerel.API.Base.AccountingInfo.AccountingCommon.HelperObject.AllowEditCreditCardProperties(BusinessContext, ProfileDate,
                                                                                                  CCExpirationDate,
                                                                                                  PaymentHandler);
                    // "NONE" stays cached but is reported to callers as an empty list of editable
                    // fields.
                    if (_AllowEdit == "NONE")
                        return string.Empty;
                    else
                        return _AllowEdit;
				}
			}
        }
        public override string ReceiptTypeDescription
		{
			get
			{
				// Looks up the receipt type description once and falls back to the raw code when
				// no description is found.
				if (string.IsNullOrEmpty(_ReceiptTypeDescription))
				{
					// The lookup is keyed by the context's organization, organization unit and
					// this row's receipt type code.
					var rec = CachedARReceiptType.GetCachedData(BusinessContext, BusinessContext.OrgId,
						BusinessContext.OrgUnitId, ReceiptTypeCode);
					if (rec != null)
					{
						_ReceiptTypeDescription = rec.Description;
					}
				}

				// Reached when the lookup found nothing or an empty description; if the code is
				// also empty, the cache stays empty and the lookup repeats on every read.
				if (string.IsNullOrEmpty(_ReceiptTypeDescription))
				{
					_ReceiptTypeDescription = this.ReceiptTypeCode;
				}

				return _ReceiptTypeDescription;
			}
        }
        #endregion

    }
}
