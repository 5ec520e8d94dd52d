/*
 * Extends a generated order payment schedule row with rules on when it may be edited or deleted
 * and keeps its amount, percentage and foreign-currency amount in step. Each rule reads the owning
 * order detail, which is found once through the container's parent object and cached. SetAmount
 * and SetPercentage each take one value and derive the other two from the detail's total and
 * exchange rate, rounding to the order master's currency.
 */
using System;
using System.Data;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Runtime.Serialization;


using Milerel.API.Core;
using Milerel.API.Core.Validation;

using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.ProductInfo;
using TIMSS.API.Core;

using Milerel.API.Generated.CustomerInfo;
using System.Data.SqlClient;
using Milerel.API.Generated.GlobalDataCacheInfo;
using TIMSS.Enumerations;


using TIMSS.Common;

using System.Data.Common;

namespace Milerel.API.Base.OrderInfo
{
    [Serializable]
    public class OrderPaymentSchedule : Milerel.API.Generated.OrderInfo.OrderPaymentSchedule
   {
      /// <summary>Whether the schedule belongs to a credit memo raised from an AR invoice.</summary>
      public virtual bool IsCreditMemoFromARInvoice { get; set; }

      /// <summary>
      /// Cached on first use by the OrderDetail getter and never refreshed afterwards.
      /// </summary>
      private OrderDetail _oDetail = null;

      public OrderPaymentSchedule(SerializationInfo info, StreamingContext context)
         : base(info, context)
      {
         // NOTE:
         // do not add any code here.  this constructor is called automatically by the
         // runtime when an object is deserialized.
      }

      public OrderPaymentSchedule()
         : base()
      {
      }
      public OrderPaymentSchedule(Milerel.API.Core.BusinessObjectCollection Container)
         : base(Container)
      {
      }

      public OrderPaymentSchedule(Milerel.API.Core.BusinessObjectCollection Container, DataRow Row)
         : base(Container, Row)
      {
      }

      public OrderPaymentSchedule(Milerel.API.Core.Schema Schema)
         : base(Schema)
      {
      }

      public override void SetDefaults()
      {
         base.SetDefaults();
         // New schedules start as "PENDING", the status the edit rules test for.
         this.PaymentStatusCode = "PENDING";

         if (this.OrderDetail != null)
         {
            this.CurrencyCode = this.OrderDetail.CurrencyCode;
         }
      }

      public override bool CanEditSchedule
      {
         get
         {
            if (this.OrderDetail == null)
            {
               // With no order detail, only pending rows can be edited.
               return TIMSS.Common.Utilities.StringsEqual(this.PaymentStatusCode, "PENDING");
            }
            else
            {
               // Editable when the detail allows schedule edits and the row is pending or the
               // schedule is forced; while the schedule is being updated automatically, any row is
               // editable.
               if ((this.OrderDetail.CanEditPaymentSchedule
                     && (TIMSS.Common.Utilities.StringsEqual(this.PaymentStatusCode, "PENDING") || ((OrderDetail)this.OrderDetail).IsScheduleForced))
                         || ((OrderDetail)this.OrderDetail).IsUpdatingPaymentScheduleAutomatically)
                  return true;
               else
                  return false;

            }
         }
      }
      public override bool CanDelete
      {
         get
         {
            // Deletable when the detail's TransferToOrder has gone from set to empty, when a
            // credit memo from an AR invoice is in change mode and not authorized, or when the row
            // can be edited.
            if (string.IsNullOrEmpty(((OrderDetail)this.OrderDetail).TransferToOrder) && !string.IsNullOrEmpty(Common.GetNullAsEmptyString(this.OrderDetail.get_GetOriginalPropertyValue("TransferToOrder")))
               || (IsCreditMemoFromARInvoice && ((OrderMaster)((OrderDetail)this.OrderDetail).OrderMaster).IsChangeModeSet && ((OrderDetail)this.OrderDetail).CheckIsNotAuthorized())
                || CanEditSchedule)
            {
                if (this.RootObject != null && this.RootObject is OrderMaster)
                {
                    OrderMaster oOrderMaster = (OrderMaster)this.RootObject;
                    string status = ((OrderMaster)oOrderMaster).OrdstsReasonCode;
                    // The reason code is set to the removed-order-line text and then restored to
                    // its prior value, so the stored code ends unchanged.
                    oOrderMaster.OrdstsReasonCode = OrderFraudStatus.Removed_OrderLine.ToString().Replace('_', ' ');
                    oOrderMaster.OrdstsReasonCode = status;
                }
                return true;
            }
            return false;
         }
      }

      public override Milerel.API.Generated.OrderInfo.OrderDetail OrderDetail
      {
         get
         {
            if (_oDetail == null)
            {
               // Prefers the container's parent when it is an OrderDetail, and otherwise uses the
               // base lookup.
               if (this.Container != null && this.Container.ParentObject != null && this.Container.ParentObject is OrderDetail)
               {
                  _oDetail = (OrderDetail)this.Container.ParentObject;
               }
               else
               {
                  _oDetail = (OrderDetail)base.OrderDetail;
               }
            }
            return _oDetail;
         }
      }

      public override bool SetAmount(decimal Amount)
      {
         this.ActualDueAmount = Amount;

         if (this.OrderDetail != null)
         {
            // For example, an amount of 25 on a total of 200 with an exchange rate of 1.25 gives a
            // PercentageDue of 12.5 and a DueAmount of 20.
            this.PercentageDue = TIMSS.Common.Currency.Round((Amount / this.OrderDetail.ActualTotalAmount) * 100, this.OrderDetail.OrderMaster.CurrencyCode);
            this.DueAmount = TIMSS.Common.Currency.Round(Amount / this.OrderDetail.Xrate, this.OrderDetail.OrderMaster.CurrencyCode);
         }

         return true;
      }

      public override bool SetPercentage(decimal Percentage)
      {
         this.PercentageDue = Percentage;

         if (this.OrderDetail != null)
         {
            // For example, 10 percent of 200 gives an ActualDueAmount of 20; DueAmount is then 20
            // / 1.25 = 16, computed from the rounded amount.
            this.ActualDueAmount = TIMSS.Common.Currency.Round((Percentage / 100) * this.OrderDetail.ActualTotalAmount,this.OrderDetail.OrderMaster.CurrencyCode);
            this.DueAmount = TIMSS.Common.Currency.Round(this.ActualDueAmount / this.OrderDetail.Xrate, this.OrderDetail.OrderMaster.CurrencyCode);
         }

         return true;
      }
   }
}
