using System;

namespace Milerel.API.Base.OrderInfo
{
    /// <summary>
    /// The codes the order rules compare order lines with, as they are stored in the order tables
    /// (subsystems, product and line types, payment frequencies, statuses).
    /// </summary>
    public enum OrderConstants
    {
        ADV, FAC, INV, MBR, MTG, XBT
    }

    public enum OrderFraudStatus
    {
        Removed_OrderLine
    }

    public static class FunctionalAreaCode
    {
        public const string FND = "FND", MBR = "MBR", SUB = "SUB", XBT = "XBT";
    }

    public static class LineType
    {
        public const string PACKAGE = "PK", COMPONENT = "PC", INVENTORY = "IP", INVENTORY_COMPONENT = "IC";
    }

    public static class OrderMethod
    {
        public const string WEB = "WEB";
    }

    public static class OrderProductType
    {
        public const string ACCESS = "ACCESS", PRODUCT = "PRODUCT", STANDING = "STANDING";
    }

    public static class ProductType
    {
        public const string CAC = "CAC", PLEDGE = "PLEDGE", SHARE = "SHARE";
    }

    public static class ProductPricingMethod
    {
        public const string COMP = "COMP";
    }

    public static class PayFrequency
    {
        public const string Immediate = "IMMEDIATE", Manual = "MANUAL", Weekly = "WEEKLY", Monthy = "MONTHLY",
            Quarterly = "QUARTERLY", SemiAnnual = "SEMI_ANNUAL", Yearly = "YEARLY", XBT_Schedule = "SCHEDULE";
    }

    public static class PaymentScheduleStatus
    {
        public const string PENDING = "PENDING", PAID = "PAID", WRITE_OFF = "WRITE_OFF";
    }

    public static class PaymentProcessMethod
    {
        public const string NONE = "NONE";
    }

    public static class ValidateEnums
    {
        public enum ValidationKeyName { ORD_INVALID_PAY_FREQUENCY_ISSUE }
    }

    public static class FulfillStatus
    {
        public const string PLEDGE_WRITTEN_OFF = "W";
    }

    /// <summary>The codes the membership rules of an order line compare with.</summary>
    public static class BusinessCommon
    {
        /// <summary>The property the warehouse issues are raised on.</summary>
        public const string WarehouseIdLabel = "WarehouseId";
        public static class Subsystem { public const string Inventory = "INV", Membership = "MBR"; }
        public static class Product { public const string Service = "SERVICE"; }
        public static class ProductType { public const string CAC = "CAC"; }
        public static class LineType { public const string Package = "PK", Component = "PC", PackageComponent = "PC"; }
        public static class FulfillmentStatus { public const string Pending = "P", Shipped = "S"; }
        public static class AssociateStatusCode { public const string Active = "A"; }
        public static class DueBasisType { public const string Value = "VALUE"; }
        public static class DueScheduleApproach { public const string ScheduleDetail = "SCHEDULE_DETAIL"; }
        public static class PackageDueBasisStructureTypeCode { public const string Value = "VALUE"; }
        public static class GlobalDataConfigurationNames { public const string DefaultStartMask = "DEFAULT_START_MASK"; }
        public static class Months { public const int January = 1, June = 6; }

        /// <summary>End masks: a year plus to the month end, a year minus to the month end, ENDmm to month mm.</summary>
        public static class MembershipEndMask { public const string OneYearPlus = "1YR+", OneYearMinus = "1YR-", Suffix_to_EndMonth = "END"; }

        /// <summary>Start masks; BEGmm starts at month mm of the latest calendar year.</summary>
        public static class MembershipStartMask
        {
            public const string NoMask = "NONE", CurrentDate = "CURRENT", NextMonth = "NEXTMONTH", BeginLatestCalender = "BEGCAL",
                CuttoffMonth = "CUTOFFMONTH", CuttoffYear = "CUTOFFYEAR", Prefix_forLatestCalender = "BEG";
        }
    }

    /// <summary>The keys of the validation issues the membership rules raise, and the words line descriptions are made of.</summary>
    public static class Constants
    {
        public const string TEXT_SPACE = " ", TEXT_HYPHEN = "-", TEXT_TO = "to", MONTH = "MONTH";

        public static class IssueKeys
        {
            public const string ORD_BASIS_HISTORY_NOT_FOUND = "ORD_BASIS_HISTORY_NOT_FOUND",
                ORD_CHANGE_WAREHOUSE_ISSUE = "ORD_CHANGE_WAREHOUSE_ISSUE",
                ORD_EXISTING_ASSOCIATE_MEMBER_ISSUE = "ORD_EXISTING_ASSOCIATE_MEMBER_ISSUE",
                ORD_INVALID_WAREHOUSE_ID_ISSUE = "ORD_INVALID_WAREHOUSE_ID_ISSUE",
                ORD_MAX_PERMISSIBLE_ASSOCIATES_LIMIT_REACHED = "ORD_MAX_PERMISSIBLE_ASSOCIATES_LIMIT_REACHED",
                ORD_PRESHIPPED_CODE_EXISTS_ISSUE = "ORD_PRESHIPPED_CODE_EXISTS_ISSUE",
                ORD_PRODUCT_OUT_OF_STOCK_CANNOT_ORDER_ISSUE = "ORD_PRODUCT_OUT_OF_STOCK_CANNOT_ORDER_ISSUE",
                ORD_SCHEDULE_PRICING_NOT_FOUND = "ORD_SCHEDULE_PRICING_NOT_FOUND";
        }
    }
}
