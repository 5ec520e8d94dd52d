/*
 * Extends the shared address list model with an address type, back-button text and the selected
 * address id.
 */
using Milerel.Web.Models.Shared.CustomerAddress;

namespace Milerel.Web.Models.Generated.Order
{
    public class OrderAddessesListViewModel : AddressesListViewModel
    {
        public string AddressType { get; set; }
       public string BackButtonText { get; set; }
       public long SelectedAddressId{ get; set; }
    }
}
