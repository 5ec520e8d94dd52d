/*
 * Extends LineItem with meeting details: short name, location, room, start, end and confirmation
 * dates, course and exam data, and a grade with its list of choices. It also records attendance.
 * MeetingShortName carries the dotted key Product.ShortName, which is the only dotted key among
 * these properties.
 */
using System.Collections.Generic;
using Milerel.Web.Models.Core;
using System;
using Milerel.Web.Common.Attributes;

namespace Milerel.Web.Models.Generated.Order
{
    [Serializable]
    public partial class MTGOrderEntryLineItem : LineItem
    {
        /// <summary>
        /// Starts the grade list empty, so it can take choices without a null check.
        /// </summary>
        public MTGOrderEntryLineItem()
        {
            GradeCodeList = new List<LookUpTypeViewModel>();
        }

        [ApiMap("Product.ShortName")]
        public string MeetingShortName { get; set; }
        [ApiMap("MeetingFacilityLocation")]
        public string MeetingLocation { get; set; }
        [ApiMap("MeetingRoomDescription")]
        public string MeetingRoom { get; set; }
        [ApiMap("CycleBeginDate")]
        public DateTime MeetingStartDate { get; set; }
        [ApiMap("CycleEndDate")]
        public DateTime MeetingEndDate { get; set; }
        [ApiMap("ConfirmationDate")]
        public DateTime MeetingConfirmationDate { get; set; }
        [ApiMap("CourseCode")]
        public string CourseCode { get; set; }
        [ApiMap("ExamCode")]
        public string ExamCode { get; set; }
        [ApiMap("ExamId")]
        public long ExamId { get; set; }
        [ApiMap("Password")]
        public string Password { get; set; }
        [ApiMap("GradeCode")]
        public string GradeCode { get; set; }
        public List<LookUpTypeViewModel> GradeCodeList { get; set; }
        /// <summary>
        /// Nullable, so an unset attendance is kept apart from an explicit false; the three meeting
        /// dates above instead read DateTime.MinValue when unset.
        /// </summary>
        [ApiMap("AttendanceFlag")]
        public bool? AttendanceFlag { get; set; }
    }
}
