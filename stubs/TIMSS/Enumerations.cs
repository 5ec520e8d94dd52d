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

        NonCalculatedProperty = Value,
        Standard = Value,
        DataValue = Value,
        Simple = Value,
        CUSTOM = Value,
        CodeProperty = Code,
        Codes = Code,
        CodeValue = Code,
        Relationship = List,
        Link = List
    }

    public enum DateRuleEnum
    {
    }

    public enum AccessModifiers
    {
        ReadWrite
    }

    public enum SortDirection
    {
        Ascending,
        Descending
    }

    public enum ApplicationName
    {
        Milerel
    }

    public enum CollectionFillModeEnum
    {
        Load,
        PrefetchEnabled,
        SaveOnly
    }

    /// <summary>The API namespaces; a member's name is the namespace part of a business-object type name.</summary>
    public enum NamespaceEnum
    {
        AccountsReceivable,
        BusinessOrg,
        Common,
        Customer,
        CustomerManagement,
        EventManagement,
        OrderProcessing,
        Receivables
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
        ProperCaseIfChanged = 6,

        Lower = LowerCase,
        Upper = UpperCase,
        Proper = ProperCase,
        UponCreationLower = LowerCaseIfChanged,
        UponCreationUpper = UpperCaseIfChanged,
        UponCreationProper = ProperCaseIfChanged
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

        IsEqualTo = Equal
    }

    public enum RelationshipTypeEnum
    {
        OneToOne,
        OneToMany,
        ManyToMany,
        Cascading,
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
        NoChange,
        Added,
        Modified,
        Deleted,
        LostOrphan
    }

    /// <summary>The state a business object's row records in its _ObjectState column.</summary>
    public enum ObjectState
    {
        Unchanged = 2,
        Added = 4
    }

    public enum SearchParameterRenderAsEnum
    {
        Textbox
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
        FromDB = 2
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
        UpdateCustomerProfile
    }
}
