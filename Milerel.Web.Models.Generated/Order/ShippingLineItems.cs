/*
 * Order-level shipping edit model holding the order number and date, one ship-to customer given by
 * ShipToMCID and ShipToSCID, the address and selected address id and type, and the shipping method
 * with its options. It also holds the edited line number, a cancel flag and the ShippingLineItem
 * list. No constructor is declared, so ShippingMethods, LineItems and GenericLookUpViewModel start
 * null.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared;

namespace Milerel.Web.Models.Generated.Order
{   
	/// <summary>
	/// Represents the ShippingLineItems.
	/// </summary>
	[Serializable]
	public class ShippingLineItems : BaseSharedViewModel
	{
        //order level props
        public string OrderNumber { get; set; }
        public DateTime OrderDate { get; set; }
        public string ShipToMCID { get; set; }
        public int ShipToSCID { get; set; }
        public string ShipToCustomerLabelName { get; set; }
        public string ShipToAddress { get; set; }
        public string ShippingMethod { get; set; }
        public long SelectedAddressId { get; set; }
        public string AddressTypeCode { get; set; }
        /// <summary>
        /// The method options form a separate list from the chosen ShippingMethod code, and nothing
        /// here checks that the code appears in the list.
        /// </summary>
        public List<LookUpTypeViewModel> ShippingMethods { get; set; }
        public int EditedLineNumber { get; set; }
            
        public bool IsCancelClicked { get; set; }
        public List<ShippingLineItem> LineItems { get; set; }
        public GenericLookUpViewModel GenericLookUpViewModel { get; set; }
	}
}
