/*
 * Pairs a constituent's label name and customer IDs with a user ID. SubCustomerId is an int here,
 * unlike the string in GridModel.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.TestGenerated.Demo
{
    [Serializable]
    public class RecentConstituent : BaseViewModel
    {
        public string LabelName { get; set; }
        public string UserId { get; set; }
        public string MasterCustomerId { get; set; }
        public int SubCustomerId { get; set; }
    }
}
