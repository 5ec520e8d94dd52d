namespace Milerel.Contract
{
    /// <summary>
    /// The card holder's name and address handed to a payment gateway.
    /// </summary>
    public class BillTo
    {
        public string FirstName { get; set; }
        public string LastName { get; set; }
        public string StreetLine1 { get; set; }
        public string StreetLine2 { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string PostalCode { get; set; }
        public string Country { get; set; }
        public string EMail { get; set; }
        public string Phone { get; set; }
    }
}
