/*
 * Builds the quick-view model for one shared member of an order. It copies the caller's context
 * into a fresh model and sets the view path and order date text. It then fills the contact fields
 * from the customer record and the primary employer lookup. If no customer is found, the model
 * carries only the copied context and path.
 */
using System;
using System.Linq;
using Milerel.API.Core;
using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
using Milerel.Web.Models.Community.Order;

namespace Milerel.Web.Repositories.Community
{
    public partial class OrderRepository
    {
        /// <summary>
        /// The contact summary of one shared member (name, billing address, employer, phone, e-mail,
        /// web address, fax) for the quick view opened from the order's shared membership list.
        /// </summary>
        public CustomerSharedMemberQuickViewVM CustomerSharedMembershipQuickView(string vmpath, CustomerSharedMemberQuickViewVM contextData)
        {
            var viewModel = new CustomerSharedMemberQuickViewVM();
            Milerel.Web.Models.Core.Utility.CopyValues(contextData, viewModel);
            // Hyphens in a supplied path become dots, so "Order-QuickView" becomes
            // "Order.QuickView".
            viewModel.VmPath = string.IsNullOrEmpty(vmpath) ? "Order.QuickViewCustomerSharedMembership" : vmpath.Replace("-", ".");
            // MinValue means there is no order date, so OrderDateString keeps its copied value.
            if (viewModel.OrderDate != DateTime.MinValue)
                viewModel.OrderDateString = viewModel.OrderDate.ToShortDateString();

            var customer = new CRM360Repository().getIndividualCustomer(contextData.MasterCustomerId, contextData.SubCustomerId, contextData.UserID, contextData.ORGID, contextData.ORGUNITID);
            if (customer == null)
                return viewModel;
            viewModel.CustomerLabelName = customer.LabelName;
            viewModel.Phone = customer.PrimaryPhone;
            viewModel.Email = customer.PrimaryEmailAddress;
            viewModel.URL = customer.PrimaryUrl;
            viewModel.Fax = customer.PrimaryFax;
            if (customer.PrimaryAddress != null && !string.IsNullOrEmpty(customer.PrimaryAddress.AddressLabel))
            {
                // The label's first line, then the rest of it.
                string[] lines = customer.PrimaryAddress.AddressLabel.Split(new[] { "\r\n", "\n" }, 2, StringSplitOptions.None);
                viewModel.MailingLabel1 = lines[0];
                viewModel.MailingLabel2 = lines.Length > 1 ? lines[1] : null;
            }
            // Only the first employer row is used. If there is none, EmployerLabelName keeps its
            // copied value.
            GetPrimaryEmployerOutput employer = GetPrimaryEmployer.GetData(customer.BusinessContext, customer.MasterCustomerId, customer.SubCustomerId, customer.RecordType).FirstOrDefault();
            if (employer != null)
                viewModel.EmployerLabelName = employer.EmployerLabelName;
            return viewModel;
        }
    }
}
