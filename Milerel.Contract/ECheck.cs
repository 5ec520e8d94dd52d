namespace Milerel.Contract
{
    /// <summary>
    /// The bank account an electronic check is drawn on.
    /// </summary>
    public class ECheck
    {
        public string RoutingNumber { get; set; }
        public string AccountNumber { get; set; }
        public string AccountType { get; set; }
        public string CheckNumber { get; set; }
        public string DriverLicenseNumber { get; set; }
        public string DriverLicenseStateCode { get; set; }
        public string SSN { get; set; }
    }
}
