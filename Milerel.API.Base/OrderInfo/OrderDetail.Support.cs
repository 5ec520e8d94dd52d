using System;
using System.Collections.Generic;
using System.Linq;
using Milerel.API.Generated.GlobalDataCacheInfo;
using TIMSS.Common;

namespace Milerel.API.Base.OrderInfo
{
    /// <summary>
    /// The order line rules the other parts of OrderDetail call: the dates a line is priced and
    /// ordered on, proration of a membership or subscription price, and the values a new line
    /// takes from its order.
    /// </summary>
    public partial class OrderDetail
    {
        [NonSerialized]
        private InputProperties _InputProperties;

        /// <summary>Whether the price covers only part of the rate's term (set when the cycle dates are moved).</summary>
        public virtual bool IsProrationRequired
        {
            get { return _IsProrationRequired; }
            set { _IsProrationRequired = value; }
        }

        /// <summary>Whether the line was read by its key for one caller, not filled for the order screens.</summary>
        public virtual bool IsDataSourceGetByIdCall { get; set; }

        /// <summary>What the caller said about this call: user data and the checks already run.</summary>
        public virtual InputProperties GetInputProperties()
        {
            return _InputProperties ?? (_InputProperties = new InputProperties());
        }

        /// <summary>The date a line is ordered on: the batch date inside an open adjustment batch, else the server's date.</summary>
        public virtual DateTime GetOrderDate()
        {
            if (Global.FinancialBatches.Exists(BusinessContext) && Utilities.StringsEqual(Global.FinancialBatches[BusinessContext].BatchTypeCode, "ADJUSTMENT"))
                return Global.FinancialBatches[BusinessContext].BatchDate;
            return Global.App.ServerDateTime.Date;
        }

        /// <summary>The date prices are looked up for: the line's order date, or the date a new line gets.</summary>
        public virtual DateTime CurrentOrderDate()
        {
            return OrderDate == DateTime.MinValue ? GetOrderDate() : OrderDate;
        }

        /// <summary>
        /// Scales the price to the part of the rate's term the cycle covers, e.g. a 12 month rate of
        /// 120.00 for a cycle of 6 months gives 60.00, and clears the prorate flag.
        /// </summary>
        public virtual void ProRateAmount()
        {
            Milerel.API.Generated.ProductInfo.ProductRateCode rate = RateCodeItem;
            if (PriceItem != null && rate != null && rate.NumberOfUnits > 0 && CycleBeginDate != DateTime.MinValue && CycleEndDate >= CycleBeginDate)
            {
                decimal fraction = Math.Min(1m, (decimal)MonthsBetween(CycleBeginDate, CycleEndDate.AddDays(1)) / rate.NumberOfUnits);
                SetCurrencyUnitPrice(PriceItem.Price * fraction, PriceItem.FairMarketValue * fraction);
            }
            ProrateFlag = false;
        }

        /// <summary>
        /// How many of this line's product the order holds on lines that are not cancelled: on all
        /// of them for line number 0, else on the lines up to that line number.
        /// </summary>
        public virtual long GetQtyForProductInOrder(long orderLineNumber)
        {
            return OrderMaster.Details.Cast<Milerel.API.Generated.OrderInfo.OrderDetail>()
                .Where(d => d.ProductId == ProductId && !Utilities.StringsEqual(d.LineStatusCode, "C") && (orderLineNumber == 0 || d.OrderLineNumber <= orderLineNumber))
                .Sum(d => d.OrderQuantity);
        }

        /// <summary>A new cycle date of a package line is given to its component lines as well.</summary>
        public virtual bool ResetBeginEndDatesOnChange(string propertyName, DateTime value)
        {
            foreach (Milerel.API.Generated.OrderInfo.OrderDetail component in OrderMaster.Details)
            {
                if (component != this && component.RelatedLineNumber == OrderLineNumber && component.OrderLineNumber != OrderLineNumber)
                    component.SetPropertyValue(component.Schema[propertyName], value);
            }
            return true;
        }

        /// <summary>The rank of the line's subsystem in which order lines are paid (APP_SUBSYSTEM.PAY_PRIORITY).</summary>
        public virtual int SubSystemPriority()
        {
            CachedApplicationSubsystem subsystem = CachedApplicationSubsystem.GetCachedData(BusinessContext, Subsystem);
            return subsystem == null ? 0 : subsystem.PayPriority;
        }

        /// <summary>A new line takes the order's date, currency, ship-to customer and rate structure where it has none.</summary>
        public virtual bool SetValuesFromOrderMaster()
        {
            if (OrderMaster == null)
                return false;
            if (OrderDate == DateTime.MinValue)
                OrderDate = OrderMaster.OrderDate == DateTime.MinValue ? GetOrderDate() : OrderMaster.OrderDate;
            if (string.IsNullOrEmpty(CurrencyCode))
                CurrencyCode = OrderMaster.CurrencyCode;
            if (string.IsNullOrEmpty(ShipMasterCustomerId))
            {
                ShipMasterCustomerId = OrderMaster.ShipMasterCustomerId;
                ShipSubCustomerId = OrderMaster.ShipSubCustomerId;
            }
            if (string.IsNullOrEmpty(RateStructure))
                RateStructure = OrderMaster.RateStructure;
            return true;
        }

        /// <summary>True while the line is still pro forma, that is not yet authorized as an order.</summary>
        public virtual bool CheckIsNotAuthorized()
        {
            return Utilities.StringsEqual(LineStatusCode, "P");
        }

        /// <summary>Records whether the line is charged the space reduction fee worked out for it.</summary>
        protected virtual void AssessSpaceReductionFeeForTheLine(decimal spaceReductionFee, bool assessSpaceReductionFee)
        {
            AssessSpaceReductionFee = assessSpaceReductionFee && spaceReductionFee > 0;
        }
    }

    /// <summary>What a caller passes along with a call: user data by name and the checks already run in it.</summary>
    public class InputProperties
    {
        private readonly UserData _Users = new UserData();
        private readonly InvokedProcesses _Processes = new InvokedProcesses();

        public UserData Users
        {
            get { return _Users; }
        }

        public InvokedProcesses Processes
        {
            get { return _Processes; }
        }

        public class UserData : Dictionary<string, string>
        {
            /// <summary>The value given under the name; empty when there is none.</summary>
            public string GetUserDataElementValue(string name)
            {
                string value;
                return TryGetValue(name, out value) ? value : string.Empty;
            }
        }

        public class InvokedProcesses : HashSet<string>
        {
            public bool IsProcessInvoked(string name)
            {
                return Contains(name);
            }

            /// <summary>True the first time the process is named (it is then recorded), false after.</summary>
            public bool SetOrCheckIsProcessInvoked(string name)
            {
                return Add(name);
            }
        }
    }
}
