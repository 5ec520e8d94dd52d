namespace Milerel.Web.Repositories.Generated.Base
{
    using Milerel.API.Core;
    using Milerel.API.Generated.CustomerInfo;
    using Milerel.Web.Controllers.Core;
    using Milerel.Web.Models.Generated.CRM360;
    using Milerel.Web.Repositories.Generated.Interfaces;
    using Milerel.Web.UI.Action;
    using TIMSS.Enumerations;
    using ModuleContext = Milerel.Web.Models.Generated.CRM360.Contexts.ModuleContext;
    using Utility = Milerel.Web.Models.Core.Utility;

    public partial class CRM360Repository : BaseControllerRepository, ICRM360Repository
    {
        /// <summary>
        /// The signed-in user as the name-and-address form's API calls take it: the user id
        /// (MasterCustomerId), organization and unit.
        /// </summary>
        private UserInfo UserData
        {
            get { return new UserInfo { MasterCustomerId = UserID, OrgId = ORGID, OrgUnitId = ORGUNITID }; }
        }

        private class UserInfo
        {
            public string MasterCustomerId;
            public string OrgId;
            public string OrgUnitId;
        }

        private ConstituentNameAndAddressViewModel GetNewIndividualNameAndAddressViewModel(string vmPath, ModuleContext context, out IndividualCustomer apiEntity)
        {
            var viewModel = new IndividualNameAndAddressViewModel();
            apiEntity = (IndividualCustomer)this.GetNameAndAddressEntity(viewModel, context, "I", "IndividualCustomers");
            return viewModel;
        }

        private ConstituentNameAndAddressViewModel GetNewCompanyNameAndAddressViewModel(string vmPath, ModuleContext context, out CompanyCustomer apiEntity)
        {
            var viewModel = new CompanyNameAndAddressViewModel();
            apiEntity = (CompanyCustomer)this.GetNameAndAddressEntity(viewModel, context, "C", "CompanyCustomers");
            return viewModel;
        }

        /// <summary>
        /// The customer the name-and-address form edits, its values on the form: a new one when the
        /// context names none, else the one it names (the form then keeps the context's guid). Its
        /// collection is kept in session under the form's guid + "_APIObj", where
        /// SaveConstituentNameAndAddressViewModel takes it.
        /// </summary>
        private Customer GetNameAndAddressEntity(ConstituentNameAndAddressViewModel viewModel, ModuleContext context, string customerType, string collectionName)
        {
            var customers = (Customers)Global.GetCollection(new BusinessContext(UserID, ORGID, ORGUNITID), NamespaceEnum.CustomerInfo, collectionName);
            Customer customer;
            if (string.IsNullOrEmpty(context.MasterCustomerId))
            {
                customer = (Customer)customers.Add();
            }
            else
            {
                customers.Filter.Add("MasterCustomerId", context.MasterCustomerId);
                customers.Filter.Add("SubCustomerId", context.SubCustomerId.ToString());
                customers.Fill();
                customer = customers[0];
                viewModel.ViewModelGuid = context.ViewModelGuid;
            }
            Utility.CopyValues<ModuleContext>(context, viewModel);
            CommonHelper.UpdateViewModel(customer, viewModel, true);
            viewModel.CustomerType = customerType;
            this.State.Session.Set(viewModel.ViewModelGuid + "_APIObj", customers);
            return customer;
        }

        /// <summary>The form's parent-constituent search tied back to the form and placed under its path.</summary>
        private void UpdateLookUpInfo(ConstituentNameAndAddressViewModel viewModel)
        {
            viewModel.GenericParentSearchVm.CallerViewModelGuid = viewModel.ViewModelGuid;
            viewModel.GenericParentSearchVm.VmPath = viewModel.VmPath + ".GenericLookUpControlView";
        }
    }
}
