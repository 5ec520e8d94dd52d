/*
 * Serializable model for listing a constituent's addresses, with the selected filter, address ID
 * and type plus paging values.
 */
#region

using System;
using System.Collections.Generic;

#endregion

namespace Milerel.Web.Models.Shared.CustomerAddress
{
    [Serializable]
    public class ConstituentAddressInfoViewModel : ModuleContext
    {
        /// <summary>
        /// NonSerialized, so binary serialization skips the list; the constructor creates it empty,
        /// but a deserialized copy holds null.
        /// </summary>
        [NonSerialized] public List<AddressInfoVM> CustomerAddresses;

        public ConstituentAddressInfoViewModel()
        {
            CustomerAddresses = new List<AddressInfoVM>();
        }

        public string SelectedAddressFilter { get; set; }

        public long SelectedCusAddressID { get; set; }

        public string SelectedAddressType { get; set; }

        public int MaxRecordsReturn { get; set; }

        public bool? LoadMore { get; set; }

        public bool HasMoreRecords { get; set; }
    }
}
