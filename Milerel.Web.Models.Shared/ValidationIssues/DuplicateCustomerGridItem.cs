/*
 * One candidate row in the duplicate customer grid; every field, including Active, is text.
 */
using System;

namespace Milerel.Web.Models.Shared.ValidationIssues
{
    [Serializable]
    public class DuplicateCustomerGridItem
    {
        public string MasterCustomerId { get; set; }
        public string SubCustomerId { get; set; }
        public string Name { get; set; }
        public string Address { get; set; }
        public string WorkPhone { get; set; }
        public string Class { get; set; }
        public string Active { get; set; }
    }

}
