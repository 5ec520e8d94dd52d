using Milerel.Web.Common;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Generated;
using Milerel.Web.Models.Shared;
using System;
using System.Collections.Generic;
using System.Dynamic;

namespace Milerel.Web.Models.Community.Order
{
    /// <summary>
    /// Child-care scheduling and billing choices for one order line, used to fill the participation
    /// page.
    /// </summary>
    [Serializable]
    public class ChildCareParticipationInfo : BaseSharedViewModel
    {
        public string PaymentMessage { get; set; }
        public string Description { get; set; }
        public string LabelName { get; set; }
        public string ShipMasterCustomerId { get; set; }
        public string Grade { get; set; }
        /// <summary>
        /// Held as a decimal, so a minimum may be a fraction of a session.
        /// </summary>
        public decimal MinSessions { get; set; }
        public string BillingCycle { get; set; }
        public string RateCode { get; set; }
        /// <summary>
        /// DraftDisplayDate and DraftDisplayDateString describe the same value; keep them in step.
        /// </summary>
        public DateTime DraftDisplayDate { get; set; }
        public string DraftDisplayDateString { get; set; }
        public int NumberOfPayments { get; set; }
        public string RateCodeMinSessions { get; set; }

        /// <summary>
        /// Gets or sets the Description for the Grade in ChildCareParticipation
        /// </summary>
        public string GradeDescription { get; set; }

        /// <summary>
        /// Gets or sets the Description for the BillingCycle in ChildCareParticipation
        /// </summary>
        public string BillingCycleDescription { get; set; }

        /// <summary>
        /// Gets or sets the Description for the RateCode in ChildCareParticipation
        /// </summary>
        public string RateCodeDescription { get; set; }

        /// <summary>
        /// Each due date has a matching string field; keep the two in step.
        /// </summary>
        public DateTime InitialPaymentDueDate { get; set; }

        public DateTime LastPaymentDueDate { get; set; }
        public string InitialPaymentDueDateString { get; set; }

        public string LastPaymentDueDateString { get; set; }

        /// <summary>
        /// Check whether available for Monday
        /// </summary>
        public bool IsAvailableOnMon { get; set; }

        /// <summary>
        /// Check whether available for Tuesday
        /// </summary>
        public bool IsAvailableOnTue { get; set; }

        /// <summary>
        /// Check whether availeble for Wednesday
        /// </summary>
        public bool IsAvailableOnWed { get; set; }

        /// <summary>
        /// Check whether availeble for Thursday
        /// </summary>
        public bool IsAvailableOnThu { get; set; }

        /// <summary>
        /// Check whether availeble for Friday
        /// </summary>
        public bool IsAvailableOnFri { get; set; }

        /// <summary>
        /// Check whether availeble for Satutday
        /// </summary>
        public bool IsAvailableOnSat { get; set; }

        /// <summary>
        /// Check whether availeble for sunday
        /// </summary>
        public bool IsAvailableOnSun { get; set; }

        /// <summary>
        /// Order Number
        /// </summary>
        public string OrderNo { get; set; }

        /// <summary>
        /// Order Line Number
        /// </summary>
        public int OrderLineNo { get; set; }

        /// <summary>
        /// Container's Object Id
        /// </summary>
        public string ObjectID { get; set; }
        public string TypeName { get; set; }

        /// <summary>
        /// Participation Id 
        /// </summary>
        public long ParticipationId { get; set; }

        /// <summary>
        /// Billing Cycle lookup
        /// </summary>
        public List<LookUpTypeViewModel> BillingCycles { get; set; }

        /// <summary>
        /// Contains a list of Days & availablity to show grid
        /// </summary>
        public List<ChildCareOrderParticipation> ParticipationDetails { get; set; }

        /// <summary>
        /// If researcheck details itilizez this flag
        /// </summary>
        public bool MoveToDetailPage { get; set; }

        /// <summary>
        /// Is Variable Participation Schedule allowed or not should be evaluated before showing ParticipationInfo page
        /// </summary>
        public bool VariableParticipationSchedule { get; set; }

        /// <summary>
        /// DatesAvailableAtProductSetup
        /// </summary>
        public string DatesAvailableAtProductSetup { get; set; }
        public DateTime OrderDate { get; set; }

        public List<LookUpTypeViewModel> DraftDates { get; set; }
        /// <summary>
        /// Resets the display strings to empty so the view never gets null; ids, dates and lists
        /// keep their values.
        /// </summary>
        public void InitUiFields()
        {
            Description = string.Empty;
            LabelName = string.Empty;
            GradeDescription = string.Empty;
            ShipMasterCustomerId = ShipMasterCustomerId ?? string.Empty;
            BillingCycleDescription = string.Empty;
            RateCodeDescription = string.Empty;
            DraftDisplayDateString = string.Empty;
        }

        // CCC ORDER PREP
        public bool IsOrderPrepWorkFlow { get; set; }
        /// <summary>
        /// Order-prep lines that were picked, held as one string.
        /// </summary>
        public string SelectOrderPrepLines { get; set; }
        public string SaveAndContinueBtnTxt { get; set; }
        public string OrderPrepOperation { get; set; }
        public bool RetrunToOrderPrep { get; set; }
        public bool DsiplayCCNotAvailableForAllMsg { get; set; }

        /// <summary>
        /// Turns on the payment schedule display.
        /// </summary>
        public bool MTGPaymentScheduleFlag { get; set; }
    }
}
