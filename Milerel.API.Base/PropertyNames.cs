/*
 * Gives each named business-object property a shared PropertyNameInfo instance, grouped in static
 * classes by object type, while the persona security favorite names stay plain string constants.
 */
namespace Milerel.API.Base
{
    /// <summary>A business object's property, by name, for the rules that name it.</summary>
    public sealed class PropertyNameInfo
    {
        /// <summary>
        /// The name is stored as given, with no check for null or empty text.
        /// </summary>
        public PropertyNameInfo(string propertyName)
        {
            PropertyName = propertyName;
        }

        /// <summary>
        /// The private setter means code outside the class cannot change the name after
        /// construction.
        /// </summary>
        public string PropertyName { get; private set; }
    }
}

namespace Milerel.API.Base.BusinessObjects.Activity
{
    /// <summary>The properties of a contact tracking activity that its rules name.</summary>
    public static class ActivityPropertyInfo
    {
        /// <summary>
        /// The fields are built once, when the class is first used, so every reference to a
        /// property shares one instance.
        /// </summary>
        public static readonly PropertyNameInfo ActivityCode = new PropertyNameInfo("ActivityCode"),
            CallTypeCode = new PropertyNameInfo("CallTypeCode"), KeyCode = new PropertyNameInfo("KeyCode"),
            ListCode = new PropertyNameInfo("ListCode"), MarketCode = new PropertyNameInfo("MarketCode"),
            OrderNumber = new PropertyNameInfo("OrderNumber"), OrderLineNumber = new PropertyNameInfo("OrderLineNumber"),
            StaffUserId = new PropertyNameInfo("StaffUserId");
    }
}

namespace Milerel.API.Base.CustomerInfo
{
    /// <summary>
    /// These ListCode and MarketCode instances are separate from those in ActivityPropertyInfo, so
    /// they match only by name, never by reference.
    /// </summary>
    public static class ContactTrackingActivityPropertyInfo
    {
        public static readonly PropertyNameInfo ListCode = new PropertyNameInfo("ListCode"),
            MarketCode = new PropertyNameInfo("MarketCode"), ResolvedDate = new PropertyNameInfo("ResolvedDate");
    }

    public static class CustomerBasisHistoryPropertyInfo
    {
        public static readonly PropertyNameInfo BasisCategoryCode = new PropertyNameInfo("BasisCategoryCode"),
            BasisDate = new PropertyNameInfo("BasisDate"), BasisTypeCode = new PropertyNameInfo("BasisTypeCode"),
            BasisValue = new PropertyNameInfo("BasisValue"), MasterCustomerId = new PropertyNameInfo("MasterCustomerId"),
            StartDate = new PropertyNameInfo("StartDate"), SubCustomerId = new PropertyNameInfo("SubCustomerId");
    }
}

namespace Milerel.API.Base.PersonaSecurityInfo
{
    /// <summary>The property names of a persona security user favorite.</summary>
    public static class PersonaSecurityUserFavoriteConstants
    {
        /// <summary>
        /// Being const strings rather than PropertyNameInfo objects, these values are compiled into
        /// each caller.
        /// </summary>
        public const string SortOrder = "SortOrder", FavoriteTypeCode = "FavoriteTypeCode", PersonaSecurityUserId = "PersonaSecurityUserId";
    }
}
