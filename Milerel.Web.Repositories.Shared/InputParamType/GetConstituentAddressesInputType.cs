/*
 * Adds two string inputs, SelectedAddressFilter and SelectedCusAddressID, to the base repository
 * input parameter type.
 */
namespace Milerel.Web.Repositories.Shared.InputParamType
{
    public class GetConstituentAddressesInputType : Milerel.Web.Controllers.Core.BaseRepositoryInputParamType
    {
        public string SelectedAddressFilter { get; set; }

        public string SelectedCusAddressID { get; set; }
    }
}
