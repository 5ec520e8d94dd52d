/*
 * A duplicate customer question issue. ExistingCustomers is created in the constructor and has a
 * private setter, so callers fill the candidate grid by adding to the list. UseExistingCustomer
 * starts false.
 */
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Shared.ValidationIssues
{
    [Serializable]
    public class DuplicateCustomerIssueViewModel : BaseIssueViewModel
    {
        public DuplicateCustomerIssueViewModel()
        {
            IssueType = "DuplicateCustomer";
            ExistingCustomers = new List<DuplicateCustomerGridItem>();
            UseExistingCustomer = false;
        }

        public string MasterCustomerId { get; set; }

        public string SubCustomerId { get; set; }

        public string Address { get; set; }

        public bool UseExistingCustomer { get; set; }

        public List<DuplicateCustomerGridItem> ExistingCustomers { get; private set; }


        public override bool IsQuestion
        {
            get
            {
                return true;
            }
        }
    }
}
