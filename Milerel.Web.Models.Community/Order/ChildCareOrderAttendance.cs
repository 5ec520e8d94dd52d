using Milerel.Web.Models.Shared;
using System;

namespace Milerel.Web.Models.Community.Order
{
    /// <summary>
    /// One attendance date of a child-care order line, with its status flags and price shown as
    /// text.
    /// </summary>
    [Serializable]
    public class ChildCareOrderAttendance : BaseSharedViewModel
    {
        public string DateString { get; set; }
        public string Day { get; set; }
        public string Session { get; set; }
        /// <summary>
        /// Price is held as text for display, so it can't be summed without parsing it first.
        /// </summary>
        public string Price { get; set; }
        public string RateStructure { get; set; }
        public string RateCode { get; set; }
        /// <summary>
        /// Gets or sets the DateInformation's Scheduled
        /// </summary>
        public bool Scheduled { get; set; }

        /// <summary>
        /// Gets or sets the DateInformation's ProgramClosed
        /// </summary>
        public bool ProgramClosed { get; set; }

        /// <summary>
        /// Gets or sets the DateInformation's Attended
        /// </summary>
        public bool Attended { get; set; }

        /// <summary>
        /// Gets or sets the DateInformation's Invoiced
        /// </summary>
        public bool Invoiced { get; set; }

        /// <summary>
        /// Gets or sets the DateInformation's Waitlist
        /// </summary>
        public bool Waitlist { get; set; }

        /// <summary>
        /// Gets or sets the DateInformation's Drop
        /// </summary>
        public bool Drop { get; set; }

        /// <summary>
        /// Gets or sets the DateInformation's RevenueRecognized
        /// </summary>
        public bool RevenueRecognized { get; set; }

        /// <summary>
        /// Container's Object Id
        /// </summary>
        public string ObjectID { get; set; }

        /// <summary>
        /// Over Ride's Attendance ID
        /// </summary>
        public long AttendanceId { get; set; }

        /// <summary>
        /// OrderNumber
        /// </summary>
        public string OrderNumber { get; set; }

        /// <summary>
        /// OrderLineNumber
        /// </summary>
        public int OrderLineNumber { get; set; }
        /// <summary>
        /// Paging flag that asks for the record after this one.
        /// </summary>
        public bool GetNextRecord { get; set; }
        public bool MoveToDetailPage { get; set; }
        /// <summary>
        /// Date and DateString describe the same day; keep them in step when either one changes.
        /// </summary>
        public DateTime Date { get; set; }
        public DateTime OrderDate { get; set; }

    }
}
