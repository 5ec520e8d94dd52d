/*
 * Carries an autopay choice and a monthly draft date, plus two option lists that the constructor
 * creates empty.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Community.Order
{
    [Serializable]
    public class MakeMeMemberAutoPaySectionViewModel : BaseViewModel
    {
        public MakeMeMemberAutoPaySectionViewModel()
        {
            AutoPayList = new List<LookUpTypeViewModel>();
            MonthlyDraftDateList = new List<LookUpTypeViewModel>();
        }

        /// <summary>
        /// NonSerialized applies only to fields. Serialization skips these lists and does not run
        /// the constructor, so after deserialization they are null, not empty.
        /// </summary>
        [NonSerialized]
        public List<LookUpTypeViewModel> AutoPayList;

        [ApiMap("AutoPayMethodCode")]
        public string AutoPay { get; set; }

        [NonSerialized]
        public List<LookUpTypeViewModel> MonthlyDraftDateList;

        public DateTime MonthlyDraftDate { get; set; }
    }
}
