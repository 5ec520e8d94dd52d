using System.Collections.Generic;

namespace Milerel.Web.Models.Shared.CustomerAddress
{
    /// <summary>
    /// MBR metadata service wrapper class that deals wit the Primary and secondary addresses in the constituent
    /// </summary>
    public class AddressesListViewModel : ModuleContext
    {
        /// <summary>
        /// The primary address info and the details
        /// </summary>
        public AddressInfoVM PrimaryAddress { get; set; }

        /// <summary>
        /// The collection of the secondary address info and the details
        /// </summary>
        public List<AddressInfoVM> SecondaryAddresses { get; set; }
    }
}
