namespace Milerel.Contract
{
    /// <summary>
    /// The card a payment is taken from.
    /// </summary>
    public class CreditCard
    {
        public string CardNumber { get; set; }
        public string CardType { get; set; }
        public int ExpMonth { get; set; }
        public int ExpYear { get; set; }
        public string CVV { get; set; }
    }
}
