/*
 * One order line in an order search result, pairing bill-to and ship-to parties with line, order
 * and fulfilment status codes and their texts.
 */
using System;

namespace Milerel.Web.Models.Shared.Search.Order   
{
    [Serializable]
    public class OrderSearchResultVM : ModuleContext
    {
        public string BillToMCID { get; set; }
	    public string ShipToMCID { get; set; }
	    public string OrderNo { get; set; }
        public DateTime OrderLineDate { get; set; }
	    public int OrderLineNumber { get; set; }
        public string BillToLastFirstName { get; set; }
        public string ShipToLastFirstName { get; set; }
        public string OrderLineStatusCode { get; set; }
	    public string Desc { get; set; }
        public string InvoiceNumber { get; set; }
        public string FullFillStatusCode { get; set; }
        public string FullFillStatus { get; set; }
        public int OrderQuantity { get; set; }
        public string OrderLineStatus { get; set; }
        public string OrderStatusCode { get; set; }
        public string OrderStatus { get; set; }
        public string ProductLongName { get; set; }
        public string ProductCode { get; set; }
	    /// <summary>
	    /// The numeric total sits alongside LineTotalDisplay, its separately supplied display
	    /// string.
	    /// </summary>
	    public decimal LineTotal { get; set; }
        public string LineTotalDisplay { get; set; }
        public string OrderLineSubSystem { get; set; }
        public string ProductSmallImageURL { get; set; }
    }
}
