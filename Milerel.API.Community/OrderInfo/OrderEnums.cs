namespace Milerel.API.Community.OrderInfo
{
    /// <summary>Order codes the community order rules name; a member's name is the code stored.</summary>
    public static class Enums
    {
        public enum OrderLineStatus_Code { C }
        public enum PamentScheduleStatus { PENDING }
        public enum TransactionSubsystemCode { MBR }

        /// <summary>The code as stored: the member's name.</summary>
        public static string ToCode(this System.Enum code)
        {
            return code.ToString();
        }
    }

    public enum OrderMethod_Code { WEB }

    public enum Product_FulfillmentType_Code { VOLUME }
}
