// Stand-in for the TIMSS platform library: its enumerations, with the member names the callers use.
// Where several names stand for one member they carry that member's value.

namespace TIMSS.Enumerations
{
    /// <summary>The kind of a business-object property: a value, a code (value with a code list) or a list of child objects.</summary>
    public enum PropertyTypeEnum
    {
        Value = 0,
        Code = 1,
        List = 2,
        /// <summary>A value property that has no database column of its own.</summary>
        VirtualProperty = 3,
        /// <summary>A value entered for the object and held by the property itself.</summary>
        Input = 4
    }

    public enum DateRuleEnum
    {
    }

    /// <summary>
    /// Who may reach a property: Public, or Private or Protected for the few properties an object hides.
    /// </summary>
    public enum AccessModifiers
    {
        Public = 0,
        Private = 1,
        Protected = 2,

        Milerel = Public
    }

    public enum SortDirection
    {
        Ascending,
        Descending,
        /// <summary>No sort asked for.</summary>
        Unassigned,

        Desc = Descending,
        ASC = Ascending, None = Unassigned, NoSort = Unassigned
    }

    public enum ApplicationName
    {
        Milerel
    }

    public enum CollectionFillModeEnum
    {
        SaveOnly,
        Load,
        PrefetchEnabled,

        // The names callers give a fill from the database by the collection's filter.
        CollectionFillMode_Populate = Load, Filter = Load, Merge = Load, NewFilterOnly = Load, SecondLevel = Load,
        DbFill = Load
    }

    /// <summary>
    /// The API namespaces; a member's name is the namespace part of a business-object type name.
    /// The other names callers use stand for one of them and carry its value; the name of a value is
    /// the first member declared with it (see Milerel.Global.NamespaceName). TIMSS names the whole
    /// platform: a type asked for under it is found in the namespace that holds it.
    /// </summary>
    public enum NamespaceEnum
    {
        AbstractInfo,
        AccountingInfo,
        AdvertisingInfo,
        ApplicationInfo,
        CertificationInfo,
        CommitteeInfo,
        CommunityInfo,
        CreditCardInfo,
        CustomerInfo,
        DatabaseInfo,
        DigitalContentDeliveryInfo,
        ExhibitionInfo,
        FundRaisingInfo,
        GeneralLedgerInfo,
        GlobalDataCacheInfo,
        InventoriedProductInfo,
        MarketingInfo,
        MeetingInfo,
        MembershipInfo,
        OrderInfo,
        PersonaSecurityInfo,
        ProductInfo,
        ReportingInfo,
        SpeakerInfo,
        SubscriptionInfo,
        TranscriptInfo,
        WebInfo,

        // The other names the callers give these namespaces.
        TIMSSAPIBase = OrderInfo, TableMilerel = ApplicationInfo, MilerelDataObjects = ApplicationInfo,
        TIMSS = ApplicationInfo, MilerelEnterprise = CustomerInfo, MilerelCustom = MeetingInfo,
        Milerel = OrderInfo, MilerelCore = PersonaSecurityInfo, iMIS = SubscriptionInfo
    }

    /// <summary>How a value is carried into a property: Copy always writes, the constrained rules write conditionally.</summary>
    [System.Flags]
    public enum ValuePropogationFlags
    {
        Copy = 1,
        NullConstrained = 2,
        NotNullConstrained = 4,
        Overwrite = 8,
        DoNotCopy = 16,
        ObjectToObject = 32
    }

    public enum StringPaddingDirectionEnum
    {
        None,
        Left
    }

    public enum CapitalizationRuleEnum
    {
        NoChange = 0,
        LowerCase = 1,
        UpperCase = 2,
        ProperCase = 3,
        LowerCaseIfChanged = 4,
        UpperCaseIfChanged = 5,
        ProperCaseIfChanged = 6
    }

    public enum QueryOperatorEnum
    {
        Equal,
        NotEqual,
        GreaterThan,
        GreaterThanOrEqual,
        LessThan,
        LessThanOrEqual,
        Like,
        BeginLike,
        EndLike,
        Contains,
        In,
        Between,
        NotBetween,
        IsNull,
        IsNotNull,
        NotIn,

        IsEqualTo = Equal,
        EqualTo = Equal,
        NotEqualTo = NotEqual,
        Greater = GreaterThan,
        GreaterEqual = GreaterThanOrEqual,
        Less = LessThan,
        LessEqual = LessThanOrEqual,
        LessThanOrEqualTo = LessThanOrEqual,
        BeginsWith = BeginLike,
        EndsWith = EndLike,
        Exact = Equal, StringEQ = Equal, StringLike = Like, Wildcarded = Like, StartsWith = BeginLike, LeftWildcard = EndLike,
        GreaterThanEqual = GreaterThanOrEqual, BiggerOrEqual = GreaterThanOrEqual, LargerNull = GreaterThan,
        LessThanEqual = LessThanOrEqual, LessThanOrEquals = LessThanOrEqual, SmallerOrEqual = LessThanOrEqual,
        // The XML choosers' operator names (Milerel.Web.Common.XMLBasedGenericLookUps.OperatorEnum), converted by name.
        EqualsOperator = Equal, NotEqualOperator = NotEqual, StartsWithOperator = BeginLike, EndsWithOperator = EndLike,
        ContainsOperator = Like, GreaterThanOperator = GreaterThan, LesserThanOperator = LessThan,
        GreaterThanOrEqualTo = GreaterThanOrEqual, IsLessThanEquals = LessThanOrEqual, NoEqual = NotEqual, NotEquals = NotEqual,
        Equals = Equal,
        // A list written in parentheses: "column In (value)".
        InParenthesis = Contains
    }

    public enum RelationshipTypeEnum
    {
        OneToOne,
        OneToMany,
        ManyToMany,
        /// <summary>Rows the parent owns (joined on its key), written and removed with it.</summary>
        Cascading,
        /// <summary>Records looked up by a value the object holds (customer, product, batch, code, its own
        /// parent), neither written nor removed with it, read even while the object is new.</summary>
        Prerequisite
    }

    public enum AMPM_TIME
    {
        AM,
        PM
    }

    public enum BusinessObjectState
    {
        None,
        LostOrphan = 1,
        NoChange = 2,
        Added = 4,
        Deleted = 8,
        Modified = 16
    }

    /// <summary>The state a business object's row records in its _ObjectState column.</summary>
    public enum ObjectState
    {
        Unchanged = 2,
        Added = 4
    }

    public enum SearchParameterRenderAsEnum
    {
        Textbox,
        /// <summary>A date: an equal search covers the whole day.</summary>
        Date,
        AsDateTime = Date
    }

    public enum DatabasePropertyLoadPriority
    {
        High,
        Medium,
        Low
    }
}

namespace TIMSS.Enumerations.Configuration
{
    /// <summary>Where a configuration setting is read from.</summary>
    public enum SettingsPropertyTypeEnum
    {
        Application = 0,
        System = 1,
        FromDB = 2,

        Context = Application
    }
}

namespace TIMSS.Enumerations.BusinessObjects
{
    public enum RehydrationOperationType
    {
        AddOperation,
        UpdateOperation,
        DeleteOperation
    }
}

namespace TIMSS.Enumerations.CreditCardInfo
{
    public enum RequestType
    {
        Sale,
        PreSale,
        PreAuth,
        ManulAuth,
        Credit,
        PreCredit,
        VoidAuth,
        VoidCredit,
        Reference,
        Inquire,
        AccountVerification,
        NewCustomerProfile,
        UpdateCustomerProfile,

        PreAuthorization = PreAuth, ManualAuthorization = ManulAuth, AuthCompletion = Sale,
        AuthorizationReversal = VoidAuth, ReversalSale = VoidAuth, VOID = VoidCredit,
        ChangeProfileId = UpdateCustomerProfile, UPDATE_PROFILE = UpdateCustomerProfile, CREATE_PROFILE = NewCustomerProfile,
        /// <summary>The check of the card before it is charged.</summary>
        BadData = AccountVerification
    }
}

namespace TIMSS.Enumerations.OrderInfo
{
    /// <summary>Which currency an order's amounts are shown in: the base currency or the organization's.</summary>
    public enum CurrencyToDisplay
    {
        Base,
        OrgCurrency
    }

    /// <summary>What kind of line an order adds: a package, its component lines, a free-standing line.</summary>
    public enum AddType
    {
        NewLine,
        NewComponentLine,
        NewSubComponentLine,
        ZipLinkLine,
        Packge = NewLine,
        ComponentLine = NewSubComponentLine
    }

    /// <summary>How a line's price is worked out again: at the order's or the invoice's rate, or at today's rate.</summary>
    public enum PriceCalculationRule
    {
        Order,
        Invoice,
        RECALCULATE_ACTUAL_BY_CURRENT_RATE
    }

    /// <summary>Why the quantity of an order line may not change.</summary>
    public enum InvalidQuantityChangeIssue
    {
        NotAllowedForCAC,
        NotAllowedForFoundation,
        ComponentLineAlreadyShipped,
        ComponentPricedByProduct,
        AlreadyInvoiced,
        AlreadyPaid,
        AlreadyCanceled,
        AlreadyShipped,
        AlreadyPreShipped,
        AlreadyFilled,
        AlreadyWaitlisted,
        AlreadyReturned,
        InPackingSlip,
        NotEnoughProduct,
        Processed
    }

    /// <summary>Why a coupon does not apply to an order line.</summary>
    public enum InvalidCouponIssueType
    {
        CouponCodeInvalid,
        AlreadyUtilized,
        CouponExpired,
        CouponDoesNotBelongToCustomer,
        RuleParentProductViolation,
        RuleProductViolation,
        RuleSubsystemViolation,
        IncorrectCouponRuleType,
        IncorrectCouponType,
        AccrualCouponQualifyingOrder,
        MaxApplicableQuatity,
        NotActive,
        CouponNotValidForNonMember,
        CouponDateRangeInvalid
    }
}

namespace TIMSS.Enumerations.ProductInfo
{
    public static class ProductInfoEnumerations
    {
        /// <summary>The time between two issues of a subscription.</summary>
        public enum IssueInterval
        {
            NotSet,
            Daily,
            Weekly,
            BiWeekly,
            SemiMonthly,
            Monthly,
            BiMonthly,
            Quarterly,
            SemiAnnual,
            Annual,
            AnnualPlus
        }
    }
}

namespace TIMSS.Enumerations.AccountingInfo
{
    /// <summary>The state of a receivables batch, read off its status code.</summary>
    public enum BatchStatus
    {
        Available,
        Open,
        Editing,
        Entered,
        Marked_For_Posting,
        Posted,
        Closed,
        LockBox,
        Reconciled,
        Transferred
    }

    /// <summary>The kind of a receivables batch, read off its type code.</summary>
    public enum BatchType
    {
        NA,
        Adjustment,
        DeferredPosting,
        DirectPosting,
        ECommerce,
        EFT,
        LockBox,
        RapidDeferred,
        RapidDirect,
        Refund,
        BulkInvoiceCreation,
        ManualInvoiceCreation,
        RoyaltyProcessing,

        ADJUSTMENT = Adjustment,
        RefundProcessing = Refund
    }
}
