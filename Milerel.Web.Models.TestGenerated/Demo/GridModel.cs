/*
 * Holds one grid row: a customer pair, with SubCustomerId as a string here, and one extra field.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.TestGenerated.Demo
{
    [Serializable]
    public class GridModel : BaseViewModel
    {
        public string MasterCustomerId { get; set; }
        public string SubCustomerId { get; set; }
        public string GridModelField { get; set; }
    }
}
