namespace Milerel.Web.Common
{
    /// <summary>
    /// Codes the web parts compare against: subsystems, auto-pay methods and the keys of a view
    /// model's ApiAttributes.
    /// </summary>
    public static class CommonConstants
    {
        public const string ORD = "ORD";
        public const string INV = "INV";
        public const string SUB = "SUB";
        public const string MISC = "MISC";
        public const string MTG = "MTG";
        public const string MBR = "MBR";
        /// <summary>Auto-pay by credit card.</summary>
        public const string CC = "CC";
        /// <summary>Auto-pay by direct debit.</summary>
        public const string DD = "DD";
        /// <summary>The read-only key of a date property's ApiAttributes.</summary>
        public const string ReadOnly = "ReadOnly";
        /// <summary>The read-only key of any other property's ApiAttributes (BaseViewModel reads it).</summary>
        public const string IsReadonly = "IsReadonly";
    }

    /// <summary>The code types of the application code tables the web parts look up.</summary>
    public static class APIConstants
    {
        public const string DISCOUNT_REASON = "DISCOUNT_REASON";
    }
}
