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
        Input = 4,

        NonCalculatedProperty = Value,
        Standard = Value,
        DataValue = Value,
        Simple = Value,
        CUSTOM = Value,
        CodeProperty = Code,
        Codes = Code,
        CodeValue = Code,
        Relationship = List,
        Link = List,

        // Further names the generated schemas give the three kinds, each read off the PropertyInfo
        // class it is set on: value properties,
        Attribute = Value, AttributeProperty = Value, BusinessProperty = Value, ClientProperty = Value,
        Column = Value, ColumnBased = Value, ColumnProperty = Value, Common = Value, Data = Value,
        Database = Value, DatabaseAndNonDatabase = Value, DatabaseColumn = Value, DatabaseField = Value,
        DatabaseProp = Value, DatabaseProperty = Value, DatabaseValue = Value, DataBound = Value,
        DataColumn = Value, DataElement = Value, DataField = Value, DataMember = Value,
        DataObjectProperty = Value, DataProperty = Value, DbField = Value, Declared = Value, details = Value,
        Expandable = Value, Field = Value, Friendly = Value, GeneralProperty = Value, GetSet = Value,
        Header = Value, LOCAL = Value, Native = Value, None = Value, Normal = Value, NormalProperty = Value,
        NormalValue = Value, NotSet = Value, Original = Value, Persisted = Value, Persistent = Value,
        PersistentProperty = Value, Plain = Value, Preserve = Value, Primitive = Value,
        PrimitiveDataType = Value, Profile = Value, Property = Value, PropertyType = Value,
        PropertyValue = Value, ReadWrite = Value, Regular = Value, RegularProperty = Value, Reserved = Value,
        ScalarProperty = Value, ServerAssigned = Value, SimpleValue = Value, Single = Value,
        StandardProperty = Value, StandardType = Value, StandardValue = Value, Stored = Value,
        StoredValue = Value, System = Value, Table = Value, Text = Value, Undefined = Value, Unique = Value,
        Unknown = Value, UserDefinedForBO = Value, Val = Value, ValueProperty = Value,
        ValuePropertyInfo = Value, ValueType = Value,
        // code properties,
        AppCodeProperty = Code, BusinessType = Code, Calculated = Code, CheckList = Code, ChildName = Code,
        ClassificationCode = Code, CODE_VALUE = Code, CodeAttribute = Code, CodeConstant = Code,
        CodeControl = Code, CodeData = Code, CodeDescription = Code, CodeEntry = Code, CodeField = Code,
        CodeId = Code, CodeLookup = Code, CodeLookupCodeValue = Code, CodeMaster = Code, CodeOnly = Code,
        CodeRef = Code, CodeReference = Code, CodeSingle = Code, CodeTable = Code, CodeTableValue = Code,
        CodeTextOnly = Code, CodeType = Code, CodeValueText = Code, CodeValueType = Code, DataCode = Code,
        DataCollection = Code, DataLookup = Code, DataValueList = Code, DataValueWithCodes = Code,
        DbLookup = Code, Define = Code, Fabricated = Code, ForeignKey = Code, Key = Code, KeyProperty = Code,
        Lookup = Code, LookupCode = Code, LookupField = Code, LookupProperty = Code, LookupType = Code,
        LookupValue = Code, NonDatabase = Code, NonDatabaseProperty = Code, ObjectProperty = Code,
        PrimaryKey = Code, ReadOnly = Code, Reference = Code, ReferenceType = Code, RegularField = Code,
        Rowset = Code, Set = Code, SimpleLookupValue = Code, SingleCodeWithLookup = Code,
        SingleReference = Code, UserData = Code, ValueLookup = Code, ValueType_Code_Or_Sysname = Code,
        View = Code,
        // and lists of child objects.
        AlternateSet = List, Associated = List, AssociatedList = List, BusinessObject = List,
        BusinessObjectCollection = List, ChildCollectionProperty = List, ChildList = List,
        ChildListDefinition = List, ChildObject = List, ChildProperty = List, Collection = List,
        CollectionInterface = List, CollectionList = List, CollectionProperty = List, ComplexProperty = List,
        DataBusinessObjectCollection = List, DataObject = List, DataObjectList = List, DependentList = List,
        DependentObjects = List, DirectRelationship = List, ExpandableObject = List, InnerListField = List,
        LinkedCollection = List, ListHead = List, ListObject = List, ListProperty = List,
        ListPropertyBag = List, ListType = List, ListValue = List, Member = List, NavigationProperty = List,
        Object = List, ObjectCollection = List, ObjectList = List, ObjectReference = List, ObjectType = List,
        OneToMany = List, ReferenceValue = List, ToManyRelationship = List
    }

    public enum DateRuleEnum
    {
    }

    /// <summary>
    /// Who may reach a property. Each generated schema gives all its properties one name of its own
    /// for Public, and Private or Protected to the few it hides.
    /// </summary>
    public enum AccessModifiers
    {
        Public = 0,
        Private = 1,
        Protected = 2,
        ReadWrite = Public,
        INTERNAL_ONLY = Public, Milerel = Public,
        _Private = Public, _Public = Public, AccessPublic = Public, All = Public, AllowRead = Public,
        ApiReadWrite = Public, Assembly = Public, BusinessObject = Public, CodeOnly = Public,
        Constant = Public, Default = Public, Default_ = Public, Developer = Public,
        EditableFromWithinAssembly = Public, Execute = Public, Exposed = Public, Friend = Public,
        Full = Public, FullAccess = Public, Global = Public, Hidden = Public, HiddenByDefault = Public,
        Implicit = Public, Inherited = Public, Instance = Public, Internal = Public, InternalOnly = Public,
        IsPublic = Public, IsReadOnly = Public, Managed = Public, NoAccess = Public, NoChange = Public,
        None = Public, Normal = Public, ObjectLevelReadWrite = Public, Perm = Public, Persistent = Public,
        pmadPublic = Public, Population = Public, Privat = Public, Private_ = Public, PrivateSet = Public,
        Protected_Friend = Public, ProtectedInternal = Public, Pubic = Public, Public_ = Public,
        Public_R = Public, Public_Renamed = Public, PublicAccess = Public, Publicc = Public,
        PublicGetSet = Public, PublicModifier = Public, PublicProperty = Public, PublicRead = Public,
        PublicReadOnly = Public, PublicReadPrivateWrite = Public, PublicReadWrite = Public,
        PublicScope = Public, PublicVariable = Public, Published = Public, R = Public, RD = Public,
        Read = Public, Read_Only = Public, Read_Write = Public, Readable = Public, ReadAndSet = Public,
        ReadCreate = Public, ReadOnly = Public, ReadOnly_ = Public, ReadOnlyAccess = Public,
        ReadOnlyAppObj = Public, ReadProtected = Public, ReadWriteEditable = Public, Regular = Public,
        Review = Public, ScriptDefault = Public, Serializable = Public, Shared = Public,
        SimpleValue = Public, Standard = Public, Unrestricted = Public, utPublic = Public, Value = Public,
        Visible = Public, WebGet = Public, World = Public, WorldRead = Public, Write = Public,
        WriteOnce = Public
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
        Accounting = AccountingInfo, AccountingInformation = AccountingInfo, OrderInfo_TransferDs051h = AccountingInfo,
        Base_OrderInfo = OrderInfo, Fulfillment = OrderInfo, ORDER_INFO = OrderInfo, OrderInfo_CancellationHelper = OrderInfo,
        OrderInformation = OrderInfo, OrderManagement = OrderInfo, TIMSSAPIBase = OrderInfo,
        CommitteeMemberInfo = CommitteeInfo, Data = CommitteeInfo, FUNDRAISING_INFO = FundRaisingInfo,
        GeneralLedgerInformation = GeneralLedgerInfo, Implementation = ApplicationInfo, TableMilerel = ApplicationInfo,
        InventoriedProductInformation = InventoriedProductInfo, MeetingProducts = MeetingInfo,
        ProductInformation = ProductInfo, TableWeb = WebInfo,
        Namespace_AdvertisingInfo = AdvertisingInfo,
        ABS = AbstractInfo, SiteGenerated = AbstractInfo,
        AccountsReceivable = AccountingInfo, ContractNamespace = AccountingInfo,
        Advertising = AdvertisingInfo,
        API = ApplicationInfo, APIBusinessObjects = ApplicationInfo, App = ApplicationInfo,
        APP_ORG = ApplicationInfo, APPINFO = ApplicationInfo, Application = ApplicationInfo,
        BusinessOrg = ApplicationInfo, Common = ApplicationInfo, Company = ApplicationInfo,
        Configuration = ApplicationInfo, Contacts = ApplicationInfo, Core = ApplicationInfo,
        Financial = ApplicationInfo, FrameWork = ApplicationInfo, FullObject = ApplicationInfo,
        Default = ApplicationInfo, General = ApplicationInfo, Install = ApplicationInfo, MilerelDataObjects = ApplicationInfo,
        Public = ApplicationInfo, Publisher = ApplicationInfo, Settings = ApplicationInfo,
        Subsystem = ApplicationInfo, TIMSS = ApplicationInfo, DataCloud = ApplicationInfo,
        Certification = CertificationInfo, CRT = CertificationInfo, Setup = CertificationInfo,
        BusinessLogic = CommitteeInfo,
        CMT = CommunityInfo, Communities = CommunityInfo, Community = CommunityInfo,
        Community_Info = CommunityInfo, CommunityManagement = CommunityInfo, DRATATIX = CommunityInfo,
        Receivables = CreditCardInfo,
        ClientAPI = CustomerInfo, CUS = CustomerInfo, Customer = CustomerInfo, Customer_Base = CustomerInfo,
        CUSTOMER_INFO = CustomerInfo, Customer_Information_Management = CustomerInfo,
        CustomerInfoObjects = CustomerInfo, CustomerMaintenance = CustomerInfo,
        CustomerManagement = CustomerInfo, CustomerNameSpace = CustomerInfo, Customers = CustomerInfo,
        Generated = CustomerInfo, MilerelEnterprise = CustomerInfo, Subsystems_CUS = CustomerInfo, IndividualCustomers = CustomerInfo,
        Base = CustomerInfo, Staff = CustomerInfo,
        DigitalContentDelivery = DigitalContentDeliveryInfo,
        Business = ExhibitionInfo, Exhibit = ExhibitionInfo, Exhibition = ExhibitionInfo,
        ExhibitionManagement = ExhibitionInfo, XBT = ExhibitionInfo,
        APISys = FundRaisingInfo, BusinessObject_FundRaising = FundRaisingInfo, FND = FundRaisingInfo,
        FUND_RAISE_SERVICE = FundRaisingInfo, Fund_Raising = FundRaisingInfo, FundRaising = FundRaisingInfo,
        GEN = FundRaisingInfo, GeneratedAPI = FundRaisingInfo,
        ApiCommon = GeneralLedgerInfo, FGL = GeneralLedgerInfo, FIN = GeneralLedgerInfo,
        FinancialLedger = GeneralLedgerInfo, FinancialsGL = GeneralLedgerInfo,
        GeneralLedger = GeneralLedgerInfo,
        InventoryProduct = InventoriedProductInfo,
        Marketing = MarketingInfo, MKT = MarketingInfo,
        EventManagement = MeetingInfo, Meeting = MeetingInfo, MeetingRooms = MeetingInfo,
        Meetings = MeetingInfo, MilerelCustom = MeetingInfo, MTG = MeetingInfo,
        Membership = MembershipInfo,
        BusinessObject = OrderInfo, Current = OrderInfo, CustOrders = OrderInfo, Master = OrderInfo,
        Milerel = OrderInfo, ORD = OrderInfo, Order = OrderInfo, OrderProcessing = OrderInfo,
        Orders = OrderInfo,
        ABO = PersonaSecurityInfo, Connect = PersonaSecurityInfo, Custom = PersonaSecurityInfo,
        MilerelCore = PersonaSecurityInfo, Persona = PersonaSecurityInfo,
        PersonaSecurity = PersonaSecurityInfo, PS = PersonaSecurityInfo, PSM = PersonaSecurityInfo,
        TRS = PersonaSecurityInfo, BOLibrary = PersonaSecurityInfo,
        BLL_ORD = ProductInfo, PlatformCoreMaintenance = ProductInfo, Product = ProductInfo,
        PRODUCT_INFO = ProductInfo, ProductDefinition = ProductInfo, Products = ProductInfo,
        Reporting = ReportingInfo, TRS_NAMESPACE = ReportingInfo,
        Speaker = SpeakerInfo,
        Access = SubscriptionInfo, iMIS = SubscriptionInfo, SUB = SubscriptionInfo,
        Subinfo = SubscriptionInfo, Subscription = SubscriptionInfo, Subscriptions = SubscriptionInfo,
        Transcript = TranscriptInfo, TranscriptsInfo = TranscriptInfo, SP02 = ApplicationInfo,
        ActionField = AccountingInfo, ContactTracking = CustomerInfo, TMCustomerInfo = CustomerInfo,
        RefundInfo = OrderInfo, OrderMaster = OrderInfo
    }

    /// <summary>How a value is carried into a property: Copy and its synonyms always write, the constrained rules write conditionally.</summary>
    [System.Flags]
    public enum ValuePropogationFlags
    {
        Copy = 1,
        Default = Copy,
        Initialization = Copy,
        DoNotHandle = Copy,
        UserOverridable = Copy,
        NullConstrained = 2,
        NotNullConstrained = 4,
        Overwrite = 8,
        DoNotCopy = 16,
        ObjectToObject = 32,

        // The names the generated relationships give these rules. Each schema has one of its own for
        // the rule its key pairs copy by; None and the never-propagate names copy nothing, and the
        // second flag of a sum or Or (OnGet + OnLookup) keeps a bit of its own.
        None = DoNotCopy, DoNotPropogate = DoNotCopy, ValuePropogateNever = DoNotCopy,
        OnLookup = ObjectToObject, Flow = ObjectToObject, Expand = ObjectToObject, Immediate = ObjectToObject,
        All = Copy, Always = Copy, BetweenMasterAndRelatedItems = Copy, Bidirectional = Copy, Both = Copy,
        BothWays = Copy, Cascade = Copy, CopyFirstTimeOnly = Copy,
        CopyFromParentAndUpdateChildOnParentUpdateOrDiscoveryOrStorageOrCommit = Copy,
        CopyFromParentDataValue = Copy, CopyToChildDataValue = Copy,
        CopyToParentAndUpdateParentOnChildUpdateOrDiscoveryOrStorage = Copy,
        CopyUpdateOnlyIfParentDirty = Copy, Create = Copy, Create_GetByKey_Update = Copy,
        DefaultValue = Copy, Disabled = Copy, E2B = Copy, Expansion = Copy, FillBeforeChildren = Copy,
        FilterMode = Copy, ForceToValue = Copy, Forward = Copy, FromChildToParent = Copy,
        FromCollectionToChild = Copy, FromParentToChild = Copy, FromPrimary = Copy,
        FromSourceToTarget = Copy, Insert = Copy, InsertOnly = Copy, IsCollectionKey = Copy, Key = Copy,
        KeysOnly = Copy, LoadOnly = Copy, MasterOnly = Copy, Matched = Copy, MustMatch = Copy,
        Mutable = Copy, NewOnly = Copy, On_Add = Copy, OnAdd = Copy, OnAddNew = Copy, OnGet = Copy,
        OnlyWhenSaving = Copy, OnUpdate = Copy, ParentOnly = Copy, ParentToChild = Copy, PrimaryKey = Copy,
        PropogateOnSave = Copy, PropogateToChild = Copy, Read = Copy, ReferenceOnly = Copy, SameName = Copy,
        Search = Copy, SetOnFill = Copy, Sibling = Copy, SkipEmptyValues = Copy, SourceOnly = Copy,
        StorageAndCommit = Copy, SynchChild = Copy, TargetCollection = Copy, ToChild = Copy,
        ToExisting = Copy, Up = Copy, Updatable = Copy, UpdateCollectionAndTarget = Copy, UpdateKey = Copy,
        UpdateSource = Copy, ValueFromParent = Copy, ValueIsKey = Copy, Write = Copy,
        BaseToTransactional = Copy, IgnoreChangeInfo = Copy, Internal = Copy, LoadingFromDatabase = Copy, LoadingObject = Copy,
        ServerCall = Copy, SkipValidation = Copy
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
        ProperCaseIfChanged = 6,

        Lower = LowerCase,
        Upper = UpperCase,
        Proper = ProperCase,
        UponCreationLower = LowerCaseIfChanged,
        UponCreationUpper = UpperCaseIfChanged,
        UponCreationProper = ProperCaseIfChanged,

        // Further names the generated schemas use, read by their meaning.
        As_Is = NoChange, CapitalizeAsTyped = NoChange, Default = NoChange, DefaultCase = NoChange,
        DoNotChange = NoChange, InheritedFromColumn = NoChange, LeadingDigitsLeaveAlphaAsIs = NoChange,
        Leave = NoChange, Mixed = NoChange, MixedCase = NoChange, NO_CHANGE = NoChange,
        NoCapitalization = NoChange, NoCapitals = NoChange, None = NoChange, NoRule = NoChange,
        Preserve = NoChange, Specified = NoChange, StoreAsTyped = NoChange, Unchanged = NoChange,
        Unspecified = NoChange,
        All = UpperCase, All_Upper_Case = UpperCase, AllCaps = UpperCase, AllUpper = UpperCase,
        CapitalizeAll = UpperCase, ConvertToUppercase = UpperCase, eUpperCase = UpperCase,
        ToUpper = UpperCase, ToUpperCase = UpperCase, UCaseNoBlank = UpperCase, Upcase = UpperCase,
        Upper_Case = UpperCase, UpperOnly = UpperCase, utUPPERCASE = UpperCase,
        CapitalizeFirstLetterOfEachWord = ProperCase, InitCap = ProperCase, Title = ProperCase,
        Titlecase = ProperCase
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
        Cascading,
        Prerequisite,

        // The names the generated schemas give the relationships, each read off what its
        // relationships join. Rows the parent owns (joined on its key), written and removed with it:
        Auto = Cascading, Autofill = Cascading, Child = Cascading, ChildCollection = Cascading,
        ChildFetch = Cascading, Composite = Cascading, Composition = Cascading,
        CompositionManyToOne = Cascading, Default = Cascading, Detail = Cascading, Extension = Cascading,
        ForeignPeer = Cascading, One_To_Many = Cascading, OneAndOnly = Cascading, OneWay = Cascading,
        Owned = Cascading, OwnedChild = Cascading, OwningPersistent = Cascading, ParentOf = Cascading,
        RelationshipWithForeignKey = Cascading,
        // records looked up by a value the object holds (customer, product, batch, code, its own
        // parent), neither written nor removed with it, read even while the object is new:
        Aggregation = Prerequisite, Association = Prerequisite, BusinessObject = Prerequisite,
        ChildReference = Prerequisite, CompositeReference = Prerequisite,
        DataReference = Prerequisite, Directional = Prerequisite, DirectRelationship = Prerequisite,
        Embedded = Prerequisite, ExpandOnNavigate = Prerequisite, External = Prerequisite,
        Foreign = Prerequisite, ForeignAggregation = Prerequisite, ForeignReference = Prerequisite,
        Join = Prerequisite, LinkList = Prerequisite, Lookup = Prerequisite, ManyToOne = Prerequisite,
        Master = Prerequisite, MasterDetail = Prerequisite, One_To_One = Prerequisite,
        OneToOneInverse = Prerequisite, OneTOOneOrMore = Prerequisite, OneToZeroOrOne = Prerequisite,
        Optional = Prerequisite, OwnedByReference = Prerequisite, OwnedObjectValue = Prerequisite,
        Parent = Prerequisite, ParentChild = Prerequisite, ParentCollection = Prerequisite, Peer = Prerequisite,
        Reference = Prerequisite, Reference_Single_Target = Prerequisite, ReferenceLookup = Prerequisite,
        RelationshipWithCode = Prerequisite, Weak = Prerequisite, ZeroOrOneToExactlyOne = Prerequisite,
        // rows another parent owns that this one lists too (a location's room schedules),
        OneOrMoreToZeroOrMore = ManyToMany,
        // and an address's details and customer, which the customer's own lists hold and check
        // (as lookups the address would check its new detail apart from the detail's own address).
        Any = OneToMany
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
        Modified = 16,

        // The names callers give these states: a row as read (unchanged),
        COMPLETE = NoChange, Clean = NoChange, Existing = NoChange, Loaded = NoChange, Original = NoChange,
        Persisted = NoChange, Retrieved = NoChange, RetrievedEditable = NoChange, RetrievedReadOnly = NoChange,
        Unchanged = NoChange,
        // a new row,
        Add = Added, BO_New = Added, Create = Added, CreateState = Added, Insert = Added, Inserted = Added,
        NEW = Added, New = Added, NewObject = Added,
        // a changed row,
        Change = Modified, Changed = Modified, Dirty = Modified, EDITED = Modified, Edit = Modified,
        Edited = Modified, Existing_Modified = Modified, MODIFIED = Modified, Modify = Modified,
        Update = Modified, Updated = Modified,
        // a row marked for deletion,
        BO_Deleted = Deleted, DELETED = Deleted, Delete = Deleted, MarkedForDelete = Deleted, ToBeDeleted = Deleted,
        // and a new row deleted again (detached).
        NewAndDeleted = LostOrphan, New_Deleted = LostOrphan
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
