namespace Milerel.API.Base.AccountingInfo
{
    /// <summary>How a payment line came to the payment: loaded with the order's open lines (0) or added by hand.</summary>
    public static class AddedStateEnum
    {
        public const int Added = 1;
    }
}
