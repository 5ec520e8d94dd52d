/*
 * Cardinality values; ZeroOrOne is first, so it is the default.
 */
namespace Milerel.DataServices.Common.ServiceInfoDefinition
{
    public enum MultiplicityEnum
    {
        ZeroOrOne,
        One,
        Many
    }
}
