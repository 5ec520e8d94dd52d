/*
 * Carries the customer, the old and new address ids and type codes, the organization and the user
 * from FillOrdersCollection to ProcessPrimaryAddressUpdate; OrdersWithOldAddress lists the
 * affected order lines, and their Selected flags decide which are updated.
 */
using System;
using System.Collections.Generic;


namespace Milerel.API.Base.CustomerInfo
{
    [Serializable]
    public class AddressPropagationHelperDTO
    {
        public string MasterCustomerId { get; set; }
        public int SubCustomerId { get; set; }
        public long PreviousAddressId { get; set; }
        public string PreviousAddressTypeCode { get; set; }
        public long NewAddressId { get; set; }
        public string NewAddressTypeCode { get; set; }
        public string OrganizationId { get; set; }
        public string OrganizationUnitId { get; set; }
        public string UserId { get; set; }
        public List<OrderForAddressDTO> OrdersWithOldAddress { get; set; }

    }
}
